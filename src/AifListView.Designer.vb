<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AifListView
    Inherits UserControl

    Private components As System.ComponentModel.IContainer

    Friend WithEvents sbScroll As VScrollBar

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If (disposing) Then
                If (components IsNot Nothing) Then
                    components.Dispose()
                End If
            End If

            If (disposing) Then
                m_tThumbnailThread.Abort()
                m_tThumbnailThread.Join(100)

                Me.BackBufferDestroy()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.sbScroll = New VScrollBar()
        Me.SuspendLayout()
        '
        'sbScroll
        '
        Me.sbScroll.Dock = DockStyle.Right
        Me.sbScroll.Enabled = False
        Me.sbScroll.Location = New System.Drawing.Point(684, 0)
        Me.sbScroll.Name = "sbScroll"
        Me.sbScroll.Size = New System.Drawing.Size(17, 411)
        Me.sbScroll.TabIndex = 0
        '
        'AifListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.sbScroll)
        Me.Name = "AifListView"
        Me.Size = New System.Drawing.Size(701, 411)
        Me.ResumeLayout(False)

    End Sub
End Class
