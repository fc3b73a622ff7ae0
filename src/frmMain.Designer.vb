<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Me.msMenu = New System.Windows.Forms.MenuStrip()
        Me.tsmiFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFileChequeViewer = New System.Windows.Forms.ToolStripMenuItem()
        Me.tssFileSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmiFileExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiConfiguration = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmiConfigurationSettings = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuConfigurationDevices = New System.Windows.Forms.ToolStripMenuItem()
        Me.ssStatus = New System.Windows.Forms.StatusStrip()
        Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.butGenerateIntermediate = New System.Windows.Forms.Button()
        Me.pbProgress = New System.Windows.Forms.ProgressBar()
        Me.tlpLayout = New System.Windows.Forms.TableLayoutPanel()
        Me.butGenerateFinal = New System.Windows.Forms.Button()
        Me.pbLogo = New System.Windows.Forms.PictureBox()
        Me.msMenu.SuspendLayout()
        Me.ssStatus.SuspendLayout()
        Me.tlpLayout.SuspendLayout()
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'msMenu
        '
        Me.msMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiFile, Me.tsmiConfiguration})
        Me.msMenu.Location = New System.Drawing.Point(0, 0)
        Me.msMenu.Name = "msMenu"
        Me.msMenu.Size = New System.Drawing.Size(531, 24)
        Me.msMenu.TabIndex = 2
        Me.msMenu.Text = "MenuStrip1"
        '
        'tsmiFile
        '
        Me.tsmiFile.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuFileChequeViewer, Me.tssFileSeparator1, Me.tsmiFileExit})
        Me.tsmiFile.Name = "tsmiFile"
        Me.tsmiFile.Size = New System.Drawing.Size(37, 20)
        Me.tsmiFile.Text = "File"
        '
        'mnuFileChequeViewer
        '
        Me.mnuFileChequeViewer.Name = "mnuFileChequeViewer"
        Me.mnuFileChequeViewer.Size = New System.Drawing.Size(162, 22)
        Me.mnuFileChequeViewer.Text = "Cheque &Viewer..."
        '
        'tssFileSeparator1
        '
        Me.tssFileSeparator1.Name = "tssFileSeparator1"
        Me.tssFileSeparator1.Size = New System.Drawing.Size(159, 6)
        '
        'tsmiFileExit
        '
        Me.tsmiFileExit.Name = "tsmiFileExit"
        Me.tsmiFileExit.Size = New System.Drawing.Size(162, 22)
        Me.tsmiFileExit.Text = "E&xit"
        '
        'tsmiConfiguration
        '
        Me.tsmiConfiguration.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmiConfigurationSettings, Me.mnuConfigurationDevices})
        Me.tsmiConfiguration.Name = "tsmiConfiguration"
        Me.tsmiConfiguration.Size = New System.Drawing.Size(93, 20)
        Me.tsmiConfiguration.Text = "&Configuration"
        '
        'tsmiConfigurationSettings
        '
        Me.tsmiConfigurationSettings.Name = "tsmiConfigurationSettings"
        Me.tsmiConfigurationSettings.Size = New System.Drawing.Size(152, 22)
        Me.tsmiConfigurationSettings.Text = "&Settings..."
        '
        'mnuConfigurationDevices
        '
        Me.mnuConfigurationDevices.Name = "mnuConfigurationDevices"
        Me.mnuConfigurationDevices.Size = New System.Drawing.Size(152, 22)
        Me.mnuConfigurationDevices.Text = "Devices..."
        '
        'ssStatus
        '
        Me.ssStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus})
        Me.ssStatus.Location = New System.Drawing.Point(0, 393)
        Me.ssStatus.Name = "ssStatus"
        Me.ssStatus.Size = New System.Drawing.Size(531, 22)
        Me.ssStatus.TabIndex = 3
        Me.ssStatus.Text = "StatusStrip1"
        '
        'tsslStatus
        '
        Me.tsslStatus.Name = "tsslStatus"
        Me.tsslStatus.Size = New System.Drawing.Size(516, 17)
        Me.tsslStatus.Spring = True
        Me.tsslStatus.Text = "Ready."
        Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'butGenerateIntermediate
        '
        Me.butGenerateIntermediate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butGenerateIntermediate.Location = New System.Drawing.Point(141, 57)
        Me.butGenerateIntermediate.Margin = New System.Windows.Forms.Padding(0)
        Me.butGenerateIntermediate.Name = "butGenerateIntermediate"
        Me.butGenerateIntermediate.Size = New System.Drawing.Size(225, 69)
        Me.butGenerateIntermediate.TabIndex = 4
        Me.butGenerateIntermediate.Text = "Generate Intermediate AIF"
        Me.butGenerateIntermediate.UseVisualStyleBackColor = True
        '
        'pbProgress
        '
        Me.tlpLayout.SetColumnSpan(Me.pbProgress, 3)
        Me.pbProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbProgress.Location = New System.Drawing.Point(0, 207)
        Me.pbProgress.Margin = New System.Windows.Forms.Padding(0)
        Me.pbProgress.MarqueeAnimationSpeed = 10
        Me.pbProgress.Name = "pbProgress"
        Me.pbProgress.Size = New System.Drawing.Size(507, 23)
        Me.pbProgress.TabIndex = 5
        '
        'tlpLayout
        '
        Me.tlpLayout.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpLayout.ColumnCount = 3
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 225.0!))
        Me.tlpLayout.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.Controls.Add(Me.butGenerateIntermediate, 1, 1)
        Me.tlpLayout.Controls.Add(Me.pbProgress, 0, 5)
        Me.tlpLayout.Controls.Add(Me.butGenerateFinal, 1, 3)
        Me.tlpLayout.Location = New System.Drawing.Point(12, 102)
        Me.tlpLayout.Name = "tlpLayout"
        Me.tlpLayout.RowCount = 7
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 69.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 6.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 23.0!))
        Me.tlpLayout.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpLayout.Size = New System.Drawing.Size(507, 288)
        Me.tlpLayout.TabIndex = 6
        '
        'butGenerateFinal
        '
        Me.butGenerateFinal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.butGenerateFinal.Location = New System.Drawing.Point(141, 132)
        Me.butGenerateFinal.Margin = New System.Windows.Forms.Padding(0)
        Me.butGenerateFinal.Name = "butGenerateFinal"
        Me.butGenerateFinal.Size = New System.Drawing.Size(225, 69)
        Me.butGenerateFinal.TabIndex = 6
        Me.butGenerateFinal.Text = "Generate End-of-Day AIF"
        Me.butGenerateFinal.UseVisualStyleBackColor = True
        '
        'pbLogo
        '
        Me.pbLogo.BackColor = System.Drawing.Color.White
        Me.pbLogo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pbLogo.Image = My.Resources.Resources.TelsaLioLogo
        Me.pbLogo.Location = New System.Drawing.Point(0, 24)
        Me.pbLogo.Name = "pbLogo"
        Me.pbLogo.Size = New System.Drawing.Size(531, 72)
        Me.pbLogo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.pbLogo.TabIndex = 0
        Me.pbLogo.TabStop = False
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(531, 415)
        Me.Controls.Add(Me.tlpLayout)
        Me.Controls.Add(Me.pbLogo)
        Me.Controls.Add(Me.msMenu)
        Me.Controls.Add(Me.ssStatus)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.msMenu
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "AIF Aggregator"
        Me.msMenu.ResumeLayout(False)
        Me.msMenu.PerformLayout()
        Me.ssStatus.ResumeLayout(False)
        Me.ssStatus.PerformLayout()
        Me.tlpLayout.ResumeLayout(False)
        CType(Me.pbLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents pbLogo As System.Windows.Forms.PictureBox
    Private WithEvents msMenu As System.Windows.Forms.MenuStrip
    Private WithEvents ssStatus As System.Windows.Forms.StatusStrip
    Private WithEvents tsmiFile As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents tsmiConfiguration As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents butGenerateIntermediate As System.Windows.Forms.Button
    Private WithEvents pbProgress As System.Windows.Forms.ProgressBar
    Private WithEvents tlpLayout As System.Windows.Forms.TableLayoutPanel
    Private WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents tsmiFileExit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsmiConfigurationSettings As System.Windows.Forms.ToolStripMenuItem
    Private WithEvents butGenerateFinal As System.Windows.Forms.Button
    Friend WithEvents mnuConfigurationDevices As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFileChequeViewer As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tssFileSeparator1 As System.Windows.Forms.ToolStripSeparator

End Class
