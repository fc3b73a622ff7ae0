<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSettings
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
        Me.lblPickUpFolderLabel = New System.Windows.Forms.Label()
        Me.txtPickUpFolder = New System.Windows.Forms.TextBox()
        Me.txtOutputFolder = New System.Windows.Forms.TextBox()
        Me.lblOutputFolderLabel = New System.Windows.Forms.Label()
        Me.butPickUpFolderBrowse = New System.Windows.Forms.Button()
        Me.butOutputFolderBrowse = New System.Windows.Forms.Button()
        Me.tcTabs = New System.Windows.Forms.TabControl()
        Me.tpFolders = New System.Windows.Forms.TabPage()
        Me.butProcessedFolderBrowse = New System.Windows.Forms.Button()
        Me.txtProcessedFolder = New System.Windows.Forms.TextBox()
        Me.lblProcessedFolderLabel = New System.Windows.Forms.Label()
        Me.tpBranch = New System.Windows.Forms.TabPage()
        Me.txtAppointerMnemonic = New System.Windows.Forms.TextBox()
        Me.txtBsbCollectingFI = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtAppointerName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbStateCapital = New System.Windows.Forms.ComboBox()
        Me.txtAppointerBranchID = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtAppointerBranchName = New System.Windows.Forms.TextBox()
        Me.tpSequence = New System.Windows.Forms.TabPage()
        Me.txtAifSequenceExternalPath = New System.Windows.Forms.TextBox()
        Me.rbAifSequenceExternal = New System.Windows.Forms.RadioButton()
        Me.rbAifSequenceSettings = New System.Windows.Forms.RadioButton()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.tpCreditNote = New System.Windows.Forms.TabPage()
        Me.butCreditSaveFolderBrowse = New System.Windows.Forms.Button()
        Me.txtCreditSaveFolder = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtCreditAuxDom = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtCreditAuthorizedBy = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtCreditFrom = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtCreditExAuxDom = New System.Windows.Forms.TextBox()
        Me.lblCreditExAuxDomLabel = New System.Windows.Forms.Label()
        Me.txtCreditTranCode = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCreditAccount = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtCreditBSB = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cbCreditEnable = New System.Windows.Forms.CheckBox()
        Me.tpSmtp = New System.Windows.Forms.TabPage()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.txtSmtpFrom = New System.Windows.Forms.TextBox()
        Me.txtSmtpPass = New System.Windows.Forms.TextBox()
        Me.txtSmtpUser = New System.Windows.Forms.TextBox()
        Me.cmbSmtpMethod = New System.Windows.Forms.ComboBox()
        Me.nudSmtpPort = New System.Windows.Forms.NumericUpDown()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtSmtpHost = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.tpAutomation = New System.Windows.Forms.TabPage()
        Me.txtAutoFail = New System.Windows.Forms.TextBox()
        Me.txtAutoSuccess = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.butOk = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.epError = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.tcTabs.SuspendLayout()
        Me.tpFolders.SuspendLayout()
        Me.tpBranch.SuspendLayout()
        Me.tpSequence.SuspendLayout()
        Me.tpCreditNote.SuspendLayout()
        Me.tpSmtp.SuspendLayout()
        CType(Me.nudSmtpPort, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tpAutomation.SuspendLayout()
        CType(Me.epError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblPickUpFolderLabel
        '
        Me.lblPickUpFolderLabel.AutoSize = True
        Me.lblPickUpFolderLabel.Location = New System.Drawing.Point(6, 11)
        Me.lblPickUpFolderLabel.Name = "lblPickUpFolderLabel"
        Me.lblPickUpFolderLabel.Size = New System.Drawing.Size(80, 13)
        Me.lblPickUpFolderLabel.TabIndex = 0
        Me.lblPickUpFolderLabel.Text = "Pick-Up Folder:"
        '
        'txtPickUpFolder
        '
        Me.txtPickUpFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtPickUpFolder.Location = New System.Drawing.Point(104, 8)
        Me.txtPickUpFolder.Name = "txtPickUpFolder"
        Me.txtPickUpFolder.Size = New System.Drawing.Size(337, 20)
        Me.txtPickUpFolder.TabIndex = 1
        '
        'txtOutputFolder
        '
        Me.txtOutputFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtOutputFolder.Location = New System.Drawing.Point(104, 60)
        Me.txtOutputFolder.Name = "txtOutputFolder"
        Me.txtOutputFolder.Size = New System.Drawing.Size(337, 20)
        Me.txtOutputFolder.TabIndex = 7
        '
        'lblOutputFolderLabel
        '
        Me.lblOutputFolderLabel.AutoSize = True
        Me.lblOutputFolderLabel.Location = New System.Drawing.Point(6, 63)
        Me.lblOutputFolderLabel.Name = "lblOutputFolderLabel"
        Me.lblOutputFolderLabel.Size = New System.Drawing.Size(74, 13)
        Me.lblOutputFolderLabel.TabIndex = 6
        Me.lblOutputFolderLabel.Text = "Output Folder:"
        '
        'butPickUpFolderBrowse
        '
        Me.butPickUpFolderBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butPickUpFolderBrowse.Location = New System.Drawing.Point(447, 6)
        Me.butPickUpFolderBrowse.Name = "butPickUpFolderBrowse"
        Me.butPickUpFolderBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butPickUpFolderBrowse.TabIndex = 2
        Me.butPickUpFolderBrowse.Text = "Browse..."
        Me.butPickUpFolderBrowse.UseVisualStyleBackColor = True
        '
        'butOutputFolderBrowse
        '
        Me.butOutputFolderBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOutputFolderBrowse.Location = New System.Drawing.Point(447, 58)
        Me.butOutputFolderBrowse.Name = "butOutputFolderBrowse"
        Me.butOutputFolderBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butOutputFolderBrowse.TabIndex = 8
        Me.butOutputFolderBrowse.Text = "Browse..."
        Me.butOutputFolderBrowse.UseVisualStyleBackColor = True
        '
        'tcTabs
        '
        Me.tcTabs.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcTabs.Controls.Add(Me.tpFolders)
        Me.tcTabs.Controls.Add(Me.tpBranch)
        Me.tcTabs.Controls.Add(Me.tpSequence)
        Me.tcTabs.Controls.Add(Me.tpCreditNote)
        Me.tcTabs.Controls.Add(Me.tpSmtp)
        Me.tcTabs.Controls.Add(Me.tpAutomation)
        Me.tcTabs.Location = New System.Drawing.Point(12, 12)
        Me.tcTabs.Name = "tcTabs"
        Me.tcTabs.SelectedIndex = 0
        Me.tcTabs.Size = New System.Drawing.Size(536, 267)
        Me.tcTabs.TabIndex = 0
        '
        'tpFolders
        '
        Me.tpFolders.Controls.Add(Me.butProcessedFolderBrowse)
        Me.tpFolders.Controls.Add(Me.txtProcessedFolder)
        Me.tpFolders.Controls.Add(Me.lblProcessedFolderLabel)
        Me.tpFolders.Controls.Add(Me.butPickUpFolderBrowse)
        Me.tpFolders.Controls.Add(Me.butOutputFolderBrowse)
        Me.tpFolders.Controls.Add(Me.txtPickUpFolder)
        Me.tpFolders.Controls.Add(Me.txtOutputFolder)
        Me.tpFolders.Controls.Add(Me.lblPickUpFolderLabel)
        Me.tpFolders.Controls.Add(Me.lblOutputFolderLabel)
        Me.tpFolders.Location = New System.Drawing.Point(4, 22)
        Me.tpFolders.Name = "tpFolders"
        Me.tpFolders.Padding = New System.Windows.Forms.Padding(3)
        Me.tpFolders.Size = New System.Drawing.Size(528, 241)
        Me.tpFolders.TabIndex = 1
        Me.tpFolders.Text = "Folders"
        Me.tpFolders.UseVisualStyleBackColor = True
        '
        'butProcessedFolderBrowse
        '
        Me.butProcessedFolderBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butProcessedFolderBrowse.Location = New System.Drawing.Point(447, 32)
        Me.butProcessedFolderBrowse.Name = "butProcessedFolderBrowse"
        Me.butProcessedFolderBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butProcessedFolderBrowse.TabIndex = 5
        Me.butProcessedFolderBrowse.Text = "Browse..."
        Me.butProcessedFolderBrowse.UseVisualStyleBackColor = True
        '
        'txtProcessedFolder
        '
        Me.txtProcessedFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtProcessedFolder.Location = New System.Drawing.Point(104, 34)
        Me.txtProcessedFolder.Name = "txtProcessedFolder"
        Me.txtProcessedFolder.Size = New System.Drawing.Size(337, 20)
        Me.txtProcessedFolder.TabIndex = 4
        '
        'lblProcessedFolderLabel
        '
        Me.lblProcessedFolderLabel.AutoSize = True
        Me.lblProcessedFolderLabel.Location = New System.Drawing.Point(6, 37)
        Me.lblProcessedFolderLabel.Name = "lblProcessedFolderLabel"
        Me.lblProcessedFolderLabel.Size = New System.Drawing.Size(92, 13)
        Me.lblProcessedFolderLabel.TabIndex = 3
        Me.lblProcessedFolderLabel.Text = "Processed Folder:"
        '
        'tpBranch
        '
        Me.tpBranch.Controls.Add(Me.txtAppointerMnemonic)
        Me.tpBranch.Controls.Add(Me.txtBsbCollectingFI)
        Me.tpBranch.Controls.Add(Me.Label1)
        Me.tpBranch.Controls.Add(Me.Label7)
        Me.tpBranch.Controls.Add(Me.Label2)
        Me.tpBranch.Controls.Add(Me.txtAppointerName)
        Me.tpBranch.Controls.Add(Me.Label3)
        Me.tpBranch.Controls.Add(Me.cmbStateCapital)
        Me.tpBranch.Controls.Add(Me.txtAppointerBranchID)
        Me.tpBranch.Controls.Add(Me.Label5)
        Me.tpBranch.Controls.Add(Me.Label4)
        Me.tpBranch.Controls.Add(Me.txtAppointerBranchName)
        Me.tpBranch.Location = New System.Drawing.Point(4, 22)
        Me.tpBranch.Name = "tpBranch"
        Me.tpBranch.Padding = New System.Windows.Forms.Padding(3)
        Me.tpBranch.Size = New System.Drawing.Size(528, 241)
        Me.tpBranch.TabIndex = 0
        Me.tpBranch.Text = "Branch"
        Me.tpBranch.UseVisualStyleBackColor = True
        '
        'txtAppointerMnemonic
        '
        Me.txtAppointerMnemonic.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAppointerMnemonic.Location = New System.Drawing.Point(135, 6)
        Me.txtAppointerMnemonic.Name = "txtAppointerMnemonic"
        Me.txtAppointerMnemonic.Size = New System.Drawing.Size(387, 20)
        Me.txtAppointerMnemonic.TabIndex = 1
        Me.txtAppointerMnemonic.Text = "EXM"
        '
        'txtBsbCollectingFI
        '
        Me.txtBsbCollectingFI.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBsbCollectingFI.Location = New System.Drawing.Point(135, 137)
        Me.txtBsbCollectingFI.Name = "txtBsbCollectingFI"
        Me.txtBsbCollectingFI.Size = New System.Drawing.Size(387, 20)
        Me.txtBsbCollectingFI.TabIndex = 11
        Me.txtBsbCollectingFI.Text = "014764"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(107, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Appointer Mnemonic:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 140)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(104, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "BSB of Collecting FI:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 35)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(86, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Appointer Name:"
        '
        'txtAppointerName
        '
        Me.txtAppointerName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAppointerName.Location = New System.Drawing.Point(135, 32)
        Me.txtAppointerName.Name = "txtAppointerName"
        Me.txtAppointerName.Size = New System.Drawing.Size(387, 20)
        Me.txtAppointerName.TabIndex = 3
        Me.txtAppointerName.Text = "SOLVATRA"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 61)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(106, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Appointer Branch ID:"
        '
        'cmbStateCapital
        '
        Me.cmbStateCapital.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbStateCapital.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbStateCapital.FormattingEnabled = True
        Me.cmbStateCapital.Location = New System.Drawing.Point(135, 110)
        Me.cmbStateCapital.Name = "cmbStateCapital"
        Me.cmbStateCapital.Size = New System.Drawing.Size(387, 21)
        Me.cmbStateCapital.TabIndex = 9
        '
        'txtAppointerBranchID
        '
        Me.txtAppointerBranchID.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAppointerBranchID.Location = New System.Drawing.Point(135, 58)
        Me.txtAppointerBranchID.Name = "txtAppointerBranchID"
        Me.txtAppointerBranchID.Size = New System.Drawing.Size(387, 20)
        Me.txtAppointerBranchID.TabIndex = 5
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 113)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(70, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "State Capital:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 87)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(123, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Appointer Branch Name:"
        '
        'txtAppointerBranchName
        '
        Me.txtAppointerBranchName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAppointerBranchName.Location = New System.Drawing.Point(135, 84)
        Me.txtAppointerBranchName.Name = "txtAppointerBranchName"
        Me.txtAppointerBranchName.Size = New System.Drawing.Size(387, 20)
        Me.txtAppointerBranchName.TabIndex = 7
        '
        'tpSequence
        '
        Me.tpSequence.Controls.Add(Me.txtAifSequenceExternalPath)
        Me.tpSequence.Controls.Add(Me.rbAifSequenceExternal)
        Me.tpSequence.Controls.Add(Me.rbAifSequenceSettings)
        Me.tpSequence.Controls.Add(Me.Label14)
        Me.tpSequence.Location = New System.Drawing.Point(4, 22)
        Me.tpSequence.Name = "tpSequence"
        Me.tpSequence.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSequence.Size = New System.Drawing.Size(528, 241)
        Me.tpSequence.TabIndex = 3
        Me.tpSequence.Text = "Sequence"
        Me.tpSequence.UseVisualStyleBackColor = True
        '
        'txtAifSequenceExternalPath
        '
        Me.txtAifSequenceExternalPath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAifSequenceExternalPath.Location = New System.Drawing.Point(57, 73)
        Me.txtAifSequenceExternalPath.Name = "txtAifSequenceExternalPath"
        Me.txtAifSequenceExternalPath.Size = New System.Drawing.Size(465, 20)
        Me.txtAifSequenceExternalPath.TabIndex = 3
        '
        'rbAifSequenceExternal
        '
        Me.rbAifSequenceExternal.AutoSize = True
        Me.rbAifSequenceExternal.Location = New System.Drawing.Point(29, 50)
        Me.rbAifSequenceExternal.Name = "rbAifSequenceExternal"
        Me.rbAifSequenceExternal.Size = New System.Drawing.Size(164, 17)
        Me.rbAifSequenceExternal.TabIndex = 2
        Me.rbAifSequenceExternal.TabStop = True
        Me.rbAifSequenceExternal.Text = "On an external network share"
        Me.rbAifSequenceExternal.UseVisualStyleBackColor = True
        '
        'rbAifSequenceSettings
        '
        Me.rbAifSequenceSettings.AutoSize = True
        Me.rbAifSequenceSettings.Location = New System.Drawing.Point(29, 27)
        Me.rbAifSequenceSettings.Name = "rbAifSequenceSettings"
        Me.rbAifSequenceSettings.Size = New System.Drawing.Size(232, 17)
        Me.rbAifSequenceSettings.TabIndex = 1
        Me.rbAifSequenceSettings.TabStop = True
        Me.rbAifSequenceSettings.Text = "In the AIF Aggregator settings (per-machine)"
        Me.rbAifSequenceSettings.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 7)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(182, 13)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "Store AIF upload sequence numbers:"
        '
        'tpCreditNote
        '
        Me.tpCreditNote.Controls.Add(Me.butCreditSaveFolderBrowse)
        Me.tpCreditNote.Controls.Add(Me.txtCreditSaveFolder)
        Me.tpCreditNote.Controls.Add(Me.Label13)
        Me.tpCreditNote.Controls.Add(Me.txtCreditAuxDom)
        Me.tpCreditNote.Controls.Add(Me.Label10)
        Me.tpCreditNote.Controls.Add(Me.txtCreditAuthorizedBy)
        Me.tpCreditNote.Controls.Add(Me.Label12)
        Me.tpCreditNote.Controls.Add(Me.txtCreditFrom)
        Me.tpCreditNote.Controls.Add(Me.Label11)
        Me.tpCreditNote.Controls.Add(Me.txtCreditExAuxDom)
        Me.tpCreditNote.Controls.Add(Me.lblCreditExAuxDomLabel)
        Me.tpCreditNote.Controls.Add(Me.txtCreditTranCode)
        Me.tpCreditNote.Controls.Add(Me.Label9)
        Me.tpCreditNote.Controls.Add(Me.txtCreditAccount)
        Me.tpCreditNote.Controls.Add(Me.Label8)
        Me.tpCreditNote.Controls.Add(Me.txtCreditBSB)
        Me.tpCreditNote.Controls.Add(Me.Label6)
        Me.tpCreditNote.Controls.Add(Me.cbCreditEnable)
        Me.tpCreditNote.Location = New System.Drawing.Point(4, 22)
        Me.tpCreditNote.Name = "tpCreditNote"
        Me.tpCreditNote.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCreditNote.Size = New System.Drawing.Size(528, 241)
        Me.tpCreditNote.TabIndex = 2
        Me.tpCreditNote.Text = "Credit Note"
        Me.tpCreditNote.UseVisualStyleBackColor = True
        '
        'butCreditSaveFolderBrowse
        '
        Me.butCreditSaveFolderBrowse.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCreditSaveFolderBrowse.Enabled = False
        Me.butCreditSaveFolderBrowse.Location = New System.Drawing.Point(447, 211)
        Me.butCreditSaveFolderBrowse.Name = "butCreditSaveFolderBrowse"
        Me.butCreditSaveFolderBrowse.Size = New System.Drawing.Size(75, 23)
        Me.butCreditSaveFolderBrowse.TabIndex = 17
        Me.butCreditSaveFolderBrowse.Text = "Browse..."
        Me.butCreditSaveFolderBrowse.UseVisualStyleBackColor = True
        '
        'txtCreditSaveFolder
        '
        Me.txtCreditSaveFolder.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditSaveFolder.Enabled = False
        Me.txtCreditSaveFolder.Location = New System.Drawing.Point(114, 211)
        Me.txtCreditSaveFolder.Name = "txtCreditSaveFolder"
        Me.txtCreditSaveFolder.Size = New System.Drawing.Size(327, 20)
        Me.txtCreditSaveFolder.TabIndex = 16
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(33, 214)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(67, 13)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "Save Folder:"
        '
        'txtCreditAuxDom
        '
        Me.txtCreditAuxDom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditAuxDom.Enabled = False
        Me.txtCreditAuxDom.Location = New System.Drawing.Point(114, 107)
        Me.txtCreditAuxDom.Name = "txtCreditAuxDom"
        Me.txtCreditAuxDom.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditAuxDom.TabIndex = 14
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(33, 110)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(53, 13)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Aux Dom:"
        '
        'txtCreditAuthorizedBy
        '
        Me.txtCreditAuthorizedBy.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditAuthorizedBy.Enabled = False
        Me.txtCreditAuthorizedBy.Location = New System.Drawing.Point(114, 185)
        Me.txtCreditAuthorizedBy.Name = "txtCreditAuthorizedBy"
        Me.txtCreditAuthorizedBy.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditAuthorizedBy.TabIndex = 12
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(33, 188)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 11
        Me.Label12.Text = "Authorized By:"
        '
        'txtCreditFrom
        '
        Me.txtCreditFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditFrom.Enabled = False
        Me.txtCreditFrom.Location = New System.Drawing.Point(114, 159)
        Me.txtCreditFrom.Name = "txtCreditFrom"
        Me.txtCreditFrom.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditFrom.TabIndex = 10
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(33, 162)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(33, 13)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "From:"
        '
        'txtCreditExAuxDom
        '
        Me.txtCreditExAuxDom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditExAuxDom.Enabled = False
        Me.txtCreditExAuxDom.Location = New System.Drawing.Point(114, 133)
        Me.txtCreditExAuxDom.Name = "txtCreditExAuxDom"
        Me.txtCreditExAuxDom.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditExAuxDom.TabIndex = 8
        '
        'lblCreditExAuxDomLabel
        '
        Me.lblCreditExAuxDomLabel.AutoSize = True
        Me.lblCreditExAuxDomLabel.Location = New System.Drawing.Point(33, 136)
        Me.lblCreditExAuxDomLabel.Name = "lblCreditExAuxDomLabel"
        Me.lblCreditExAuxDomLabel.Size = New System.Drawing.Size(68, 13)
        Me.lblCreditExAuxDomLabel.TabIndex = 7
        Me.lblCreditExAuxDomLabel.Text = "Ex Aux Dom:"
        '
        'txtCreditTranCode
        '
        Me.txtCreditTranCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditTranCode.Enabled = False
        Me.txtCreditTranCode.Location = New System.Drawing.Point(114, 81)
        Me.txtCreditTranCode.Name = "txtCreditTranCode"
        Me.txtCreditTranCode.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditTranCode.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(33, 84)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(60, 13)
        Me.Label9.TabIndex = 5
        Me.Label9.Text = "Tran Code:"
        '
        'txtCreditAccount
        '
        Me.txtCreditAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditAccount.Enabled = False
        Me.txtCreditAccount.Location = New System.Drawing.Point(114, 55)
        Me.txtCreditAccount.Name = "txtCreditAccount"
        Me.txtCreditAccount.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditAccount.TabIndex = 4
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(33, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(50, 13)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "Account:"
        '
        'txtCreditBSB
        '
        Me.txtCreditBSB.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCreditBSB.Enabled = False
        Me.txtCreditBSB.Location = New System.Drawing.Point(114, 29)
        Me.txtCreditBSB.Name = "txtCreditBSB"
        Me.txtCreditBSB.Size = New System.Drawing.Size(408, 20)
        Me.txtCreditBSB.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(33, 32)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "BSB:"
        '
        'cbCreditEnable
        '
        Me.cbCreditEnable.AutoSize = True
        Me.cbCreditEnable.Location = New System.Drawing.Point(6, 6)
        Me.cbCreditEnable.Name = "cbCreditEnable"
        Me.cbCreditEnable.Size = New System.Drawing.Size(251, 17)
        Me.cbCreditEnable.TabIndex = 0
        Me.cbCreditEnable.Text = "Generate virtual credit note to balance cheques"
        Me.cbCreditEnable.UseVisualStyleBackColor = True
        '
        'tpSmtp
        '
        Me.tpSmtp.Controls.Add(Me.Label20)
        Me.tpSmtp.Controls.Add(Me.txtSmtpFrom)
        Me.tpSmtp.Controls.Add(Me.txtSmtpPass)
        Me.tpSmtp.Controls.Add(Me.txtSmtpUser)
        Me.tpSmtp.Controls.Add(Me.cmbSmtpMethod)
        Me.tpSmtp.Controls.Add(Me.nudSmtpPort)
        Me.tpSmtp.Controls.Add(Me.Label19)
        Me.tpSmtp.Controls.Add(Me.Label18)
        Me.tpSmtp.Controls.Add(Me.Label17)
        Me.tpSmtp.Controls.Add(Me.Label16)
        Me.tpSmtp.Controls.Add(Me.txtSmtpHost)
        Me.tpSmtp.Controls.Add(Me.Label15)
        Me.tpSmtp.Location = New System.Drawing.Point(4, 22)
        Me.tpSmtp.Name = "tpSmtp"
        Me.tpSmtp.Padding = New System.Windows.Forms.Padding(3)
        Me.tpSmtp.Size = New System.Drawing.Size(528, 241)
        Me.tpSmtp.TabIndex = 4
        Me.tpSmtp.Text = "SMTP"
        Me.tpSmtp.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 140)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(33, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "From:"
        '
        'txtSmtpFrom
        '
        Me.txtSmtpFrom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpFrom.Location = New System.Drawing.Point(91, 137)
        Me.txtSmtpFrom.Name = "txtSmtpFrom"
        Me.txtSmtpFrom.Size = New System.Drawing.Size(431, 20)
        Me.txtSmtpFrom.TabIndex = 10
        '
        'txtSmtpPass
        '
        Me.txtSmtpPass.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpPass.Location = New System.Drawing.Point(91, 111)
        Me.txtSmtpPass.Name = "txtSmtpPass"
        Me.txtSmtpPass.Size = New System.Drawing.Size(431, 20)
        Me.txtSmtpPass.TabIndex = 9
        Me.txtSmtpPass.UseSystemPasswordChar = True
        '
        'txtSmtpUser
        '
        Me.txtSmtpUser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpUser.Location = New System.Drawing.Point(91, 85)
        Me.txtSmtpUser.Name = "txtSmtpUser"
        Me.txtSmtpUser.Size = New System.Drawing.Size(431, 20)
        Me.txtSmtpUser.TabIndex = 8
        '
        'cmbSmtpMethod
        '
        Me.cmbSmtpMethod.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbSmtpMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSmtpMethod.FormattingEnabled = True
        Me.cmbSmtpMethod.Items.AddRange(New Object() {"Plain", "StartTLS"})
        Me.cmbSmtpMethod.Location = New System.Drawing.Point(91, 58)
        Me.cmbSmtpMethod.Name = "cmbSmtpMethod"
        Me.cmbSmtpMethod.Size = New System.Drawing.Size(431, 21)
        Me.cmbSmtpMethod.TabIndex = 7
        '
        'nudSmtpPort
        '
        Me.nudSmtpPort.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.nudSmtpPort.Location = New System.Drawing.Point(91, 32)
        Me.nudSmtpPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.nudSmtpPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudSmtpPort.Name = "nudSmtpPort"
        Me.nudSmtpPort.Size = New System.Drawing.Size(431, 20)
        Me.nudSmtpPort.TabIndex = 6
        Me.nudSmtpPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(79, 13)
        Me.Label19.TabIndex = 5
        Me.Label19.Text = "SMTP Method:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 114)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(66, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "SMTP Pass:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 88)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(65, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "SMTP User:"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 34)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "SMTP Port:"
        '
        'txtSmtpHost
        '
        Me.txtSmtpHost.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSmtpHost.Location = New System.Drawing.Point(91, 6)
        Me.txtSmtpHost.Name = "txtSmtpHost"
        Me.txtSmtpHost.Size = New System.Drawing.Size(431, 20)
        Me.txtSmtpHost.TabIndex = 1
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 9)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "SMTP Host:"
        '
        'tpAutomation
        '
        Me.tpAutomation.Controls.Add(Me.txtAutoFail)
        Me.tpAutomation.Controls.Add(Me.txtAutoSuccess)
        Me.tpAutomation.Controls.Add(Me.Label22)
        Me.tpAutomation.Controls.Add(Me.Label21)
        Me.tpAutomation.Location = New System.Drawing.Point(4, 22)
        Me.tpAutomation.Name = "tpAutomation"
        Me.tpAutomation.Padding = New System.Windows.Forms.Padding(3)
        Me.tpAutomation.Size = New System.Drawing.Size(528, 241)
        Me.tpAutomation.TabIndex = 5
        Me.tpAutomation.Text = "Automation"
        Me.tpAutomation.UseVisualStyleBackColor = True
        '
        'txtAutoFail
        '
        Me.txtAutoFail.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAutoFail.Location = New System.Drawing.Point(108, 33)
        Me.txtAutoFail.Name = "txtAutoFail"
        Me.txtAutoFail.Size = New System.Drawing.Size(414, 20)
        Me.txtAutoFail.TabIndex = 3
        '
        'txtAutoSuccess
        '
        Me.txtAutoSuccess.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAutoSuccess.Location = New System.Drawing.Point(108, 6)
        Me.txtAutoSuccess.Name = "txtAutoSuccess"
        Me.txtAutoSuccess.Size = New System.Drawing.Size(414, 20)
        Me.txtAutoSuccess.TabIndex = 2
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 36)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 13)
        Me.Label22.TabIndex = 1
        Me.Label22.Text = "E-Mail on failure:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 9)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(96, 13)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "E-Mail on success:"
        '
        'butOk
        '
        Me.butOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butOk.Location = New System.Drawing.Point(392, 285)
        Me.butOk.Name = "butOk"
        Me.butOk.Size = New System.Drawing.Size(75, 23)
        Me.butOk.TabIndex = 1
        Me.butOk.Text = "&OK"
        Me.butOk.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(473, 285)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 2
        Me.butCancel.Text = "&Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'epError
        '
        Me.epError.ContainerControl = Me
        '
        'frmSettings
        '
        Me.AcceptButton = Me.butOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.butCancel
        Me.ClientSize = New System.Drawing.Size(560, 320)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butOk)
        Me.Controls.Add(Me.tcTabs)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmSettings"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Settings"
        Me.tcTabs.ResumeLayout(False)
        Me.tpFolders.ResumeLayout(False)
        Me.tpFolders.PerformLayout()
        Me.tpBranch.ResumeLayout(False)
        Me.tpBranch.PerformLayout()
        Me.tpSequence.ResumeLayout(False)
        Me.tpSequence.PerformLayout()
        Me.tpCreditNote.ResumeLayout(False)
        Me.tpCreditNote.PerformLayout()
        Me.tpSmtp.ResumeLayout(False)
        Me.tpSmtp.PerformLayout()
        CType(Me.nudSmtpPort, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tpAutomation.ResumeLayout(False)
        Me.tpAutomation.PerformLayout()
        CType(Me.epError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblPickUpFolderLabel As System.Windows.Forms.Label
    Friend WithEvents txtPickUpFolder As System.Windows.Forms.TextBox
    Friend WithEvents txtOutputFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblOutputFolderLabel As System.Windows.Forms.Label
    Friend WithEvents butPickUpFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents butOutputFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents tcTabs As System.Windows.Forms.TabControl
    Friend WithEvents tpBranch As System.Windows.Forms.TabPage
    Friend WithEvents tpFolders As System.Windows.Forms.TabPage
    Friend WithEvents butOk As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents txtAppointerMnemonic As System.Windows.Forms.TextBox
    Friend WithEvents txtBsbCollectingFI As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtAppointerName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmbStateCapital As System.Windows.Forms.ComboBox
    Friend WithEvents txtAppointerBranchID As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtAppointerBranchName As System.Windows.Forms.TextBox
    Friend WithEvents txtProcessedFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblProcessedFolderLabel As System.Windows.Forms.Label
    Friend WithEvents butProcessedFolderBrowse As System.Windows.Forms.Button
    Friend WithEvents tpCreditNote As System.Windows.Forms.TabPage
    Friend WithEvents cbCreditEnable As System.Windows.Forms.CheckBox
    Friend WithEvents txtCreditBSB As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtCreditAuthorizedBy As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtCreditFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents txtCreditExAuxDom As System.Windows.Forms.TextBox
    Friend WithEvents lblCreditExAuxDomLabel As System.Windows.Forms.Label
    Friend WithEvents txtCreditTranCode As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents txtCreditAccount As System.Windows.Forms.TextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCreditAuxDom As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtCreditSaveFolder As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents butCreditSaveFolderBrowse As System.Windows.Forms.Button
    Private WithEvents epError As System.Windows.Forms.ErrorProvider
    Friend WithEvents tpSequence As System.Windows.Forms.TabPage
    Friend WithEvents txtAifSequenceExternalPath As System.Windows.Forms.TextBox
    Friend WithEvents rbAifSequenceExternal As System.Windows.Forms.RadioButton
    Friend WithEvents rbAifSequenceSettings As System.Windows.Forms.RadioButton
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents tpSmtp As System.Windows.Forms.TabPage
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpFrom As System.Windows.Forms.TextBox
    Friend WithEvents txtSmtpPass As System.Windows.Forms.TextBox
    Friend WithEvents txtSmtpUser As System.Windows.Forms.TextBox
    Friend WithEvents cmbSmtpMethod As System.Windows.Forms.ComboBox
    Friend WithEvents nudSmtpPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpHost As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents tpAutomation As System.Windows.Forms.TabPage
    Friend WithEvents txtAutoFail As System.Windows.Forms.TextBox
    Friend WithEvents txtAutoSuccess As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
End Class
