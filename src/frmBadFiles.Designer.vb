<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBadFiles
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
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
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lvBadFiles = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.butAbort = New System.Windows.Forms.Button()
        Me.butContinue = New System.Windows.Forms.Button()
        Me.cmsContext = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuShowInExplorer = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsContext.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(360, 39)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "The following Intermediate AIF files failed to load. What do you want to do?" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Right-click a fi" & _
            "le for more options."
        '
        'lvBadFiles
        '
        Me.lvBadFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvBadFiles.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.lvBadFiles.ContextMenuStrip = Me.cmsContext
        Me.lvBadFiles.FullRowSelect = True
        Me.lvBadFiles.Location = New System.Drawing.Point(12, 60)
        Me.lvBadFiles.MultiSelect = False
        Me.lvBadFiles.Name = "lvBadFiles"
        Me.lvBadFiles.Size = New System.Drawing.Size(595, 342)
        Me.lvBadFiles.TabIndex = 1
        Me.lvBadFiles.UseCompatibleStateImageBehavior = False
        Me.lvBadFiles.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "File Name"
        Me.ColumnHeader1.Width = 90
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Failure Reason"
        Me.ColumnHeader2.Width = 476
        '
        'butAbort
        '
        Me.butAbort.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAbort.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butAbort.Location = New System.Drawing.Point(394, 408)
        Me.butAbort.Name = "butAbort"
        Me.butAbort.Size = New System.Drawing.Size(75, 23)
        Me.butAbort.TabIndex = 2
        Me.butAbort.Text = "&Abort"
        Me.butAbort.UseVisualStyleBackColor = True
        '
        'butContinue
        '
        Me.butContinue.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butContinue.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butContinue.Location = New System.Drawing.Point(475, 408)
        Me.butContinue.Name = "butContinue"
        Me.butContinue.Size = New System.Drawing.Size(132, 23)
        Me.butContinue.TabIndex = 3
        Me.butContinue.Text = "&Ignore and Continue"
        Me.butContinue.UseVisualStyleBackColor = True
        '
        'cmsContext
        '
        Me.cmsContext.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuShowInExplorer})
        Me.cmsContext.Name = "cmsContext"
        Me.cmsContext.Size = New System.Drawing.Size(171, 26)
        '
        'mnuShowInExplorer
        '
        Me.mnuShowInExplorer.Name = "mnuShowInExplorer"
        Me.mnuShowInExplorer.Size = New System.Drawing.Size(170, 22)
        Me.mnuShowInExplorer.Text = "&Show in Explorer..."
        '
        'frmBadFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(619, 443)
        Me.Controls.Add(Me.butContinue)
        Me.Controls.Add(Me.butAbort)
        Me.Controls.Add(Me.lvBadFiles)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBadFiles"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Invalid AIF Files"
        Me.cmsContext.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lvBadFiles As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents butAbort As System.Windows.Forms.Button
    Friend WithEvents butContinue As System.Windows.Forms.Button
    Friend WithEvents cmsContext As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuShowInExplorer As System.Windows.Forms.ToolStripMenuItem
End Class
