<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProblemChequeListView
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If

            If disposing Then
                m_tThumbnailThread.Abort()
                m_tThumbnailThread.Join(100)

                BackBufferDestroy()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.sbScroll = New System.Windows.Forms.VScrollBar()
        Me.SuspendLayout()
        '
        'sbScroll
        '
        Me.sbScroll.Dock = System.Windows.Forms.DockStyle.Right
        Me.sbScroll.Enabled = False
        Me.sbScroll.Location = New System.Drawing.Point(684, 0)
        Me.sbScroll.Name = "sbScroll"
        Me.sbScroll.Size = New System.Drawing.Size(17, 411)
        Me.sbScroll.TabIndex = 0
        '
        'ProblemChequeListView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.Controls.Add(Me.sbScroll)
        Me.Name = "ProblemChequeListView"
        Me.Size = New System.Drawing.Size(701, 411)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents sbScroll As System.Windows.Forms.VScrollBar
End Class
