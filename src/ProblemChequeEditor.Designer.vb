<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProblemChequeEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(disposing As Boolean)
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
        Me.cmbDocumentType = New System.Windows.Forms.ComboBox()
        Me.lblDocumentType = New System.Windows.Forms.Label()
        Me.lblExAuxDomLabel = New System.Windows.Forms.Label()
        Me.txtExAuxDom = New System.Windows.Forms.TextBox()
        Me.lblMicrLabel = New System.Windows.Forms.Label()
        Me.txtAuxDom = New System.Windows.Forms.TextBox()
        Me.txtMicr = New System.Windows.Forms.TextBox()
        Me.lblAuxDomLabel = New System.Windows.Forms.Label()
        Me.lblAmountLabel = New System.Windows.Forms.Label()
        Me.txtBsb = New System.Windows.Forms.TextBox()
        Me.txtAmount = New System.Windows.Forms.TextBox()
        Me.lblBsbLabel = New System.Windows.Forms.Label()
        Me.lblTranCodeLabel = New System.Windows.Forms.Label()
        Me.txtAccount = New System.Windows.Forms.TextBox()
        Me.txtTranCode = New System.Windows.Forms.TextBox()
        Me.lblAccountLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlBack = New System.Windows.Forms.Panel()
        Me.lblBackLabel = New System.Windows.Forms.Label()
        Me.pbBack = New System.Windows.Forms.PictureBox()
        Me.pnlFront = New System.Windows.Forms.Panel()
        Me.lblFrontLabel = New System.Windows.Forms.Label()
        Me.pbFront = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlBack.SuspendLayout()
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFront.SuspendLayout()
        CType(Me.pbFront, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmbDocumentType
        '
        Me.cmbDocumentType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocumentType.Enabled = False
        Me.cmbDocumentType.FormattingEnabled = True
        Me.cmbDocumentType.Items.AddRange(New Object() {"Debit", "Credit"})
        Me.cmbDocumentType.Location = New System.Drawing.Point(89, 625)
        Me.cmbDocumentType.Name = "cmbDocumentType"
        Me.cmbDocumentType.Size = New System.Drawing.Size(641, 21)
        Me.cmbDocumentType.TabIndex = 31
        '
        'lblDocumentType
        '
        Me.lblDocumentType.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblDocumentType.AutoSize = True
        Me.lblDocumentType.Location = New System.Drawing.Point(-3, 628)
        Me.lblDocumentType.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblDocumentType.Name = "lblDocumentType"
        Me.lblDocumentType.Size = New System.Drawing.Size(86, 13)
        Me.lblDocumentType.TabIndex = 30
        Me.lblDocumentType.Text = "Document Type:"
        '
        'lblExAuxDomLabel
        '
        Me.lblExAuxDomLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblExAuxDomLabel.AutoSize = True
        Me.lblExAuxDomLabel.Location = New System.Drawing.Point(-3, 446)
        Me.lblExAuxDomLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblExAuxDomLabel.Name = "lblExAuxDomLabel"
        Me.lblExAuxDomLabel.Size = New System.Drawing.Size(71, 13)
        Me.lblExAuxDomLabel.TabIndex = 16
        Me.lblExAuxDomLabel.Text = "Ex. Aux Dom:"
        '
        'txtExAuxDom
        '
        Me.txtExAuxDom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExAuxDom.Enabled = False
        Me.txtExAuxDom.Location = New System.Drawing.Point(89, 443)
        Me.txtExAuxDom.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.txtExAuxDom.Name = "txtExAuxDom"
        Me.txtExAuxDom.ReadOnly = True
        Me.txtExAuxDom.Size = New System.Drawing.Size(640, 20)
        Me.txtExAuxDom.TabIndex = 17
        '
        'lblMicrLabel
        '
        Me.lblMicrLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMicrLabel.AutoSize = True
        Me.lblMicrLabel.Location = New System.Drawing.Point(-3, 602)
        Me.lblMicrLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMicrLabel.Name = "lblMicrLabel"
        Me.lblMicrLabel.Size = New System.Drawing.Size(37, 13)
        Me.lblMicrLabel.TabIndex = 28
        Me.lblMicrLabel.Text = "MICR:"
        '
        'txtAuxDom
        '
        Me.txtAuxDom.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAuxDom.Enabled = False
        Me.txtAuxDom.Location = New System.Drawing.Point(89, 469)
        Me.txtAuxDom.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAuxDom.Name = "txtAuxDom"
        Me.txtAuxDom.ReadOnly = True
        Me.txtAuxDom.Size = New System.Drawing.Size(640, 20)
        Me.txtAuxDom.TabIndex = 19
        '
        'txtMicr
        '
        Me.txtMicr.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMicr.Enabled = False
        Me.txtMicr.Location = New System.Drawing.Point(89, 599)
        Me.txtMicr.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtMicr.Name = "txtMicr"
        Me.txtMicr.ReadOnly = True
        Me.txtMicr.Size = New System.Drawing.Size(641, 20)
        Me.txtMicr.TabIndex = 29
        '
        'lblAuxDomLabel
        '
        Me.lblAuxDomLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAuxDomLabel.AutoSize = True
        Me.lblAuxDomLabel.Location = New System.Drawing.Point(-3, 472)
        Me.lblAuxDomLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAuxDomLabel.Name = "lblAuxDomLabel"
        Me.lblAuxDomLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblAuxDomLabel.TabIndex = 18
        Me.lblAuxDomLabel.Text = "Cheque No:"
        '
        'lblAmountLabel
        '
        Me.lblAmountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAmountLabel.AutoSize = True
        Me.lblAmountLabel.Location = New System.Drawing.Point(-3, 576)
        Me.lblAmountLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAmountLabel.Name = "lblAmountLabel"
        Me.lblAmountLabel.Size = New System.Drawing.Size(46, 13)
        Me.lblAmountLabel.TabIndex = 26
        Me.lblAmountLabel.Text = "Amount:"
        '
        'txtBsb
        '
        Me.txtBsb.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBsb.Enabled = False
        Me.txtBsb.Location = New System.Drawing.Point(89, 495)
        Me.txtBsb.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtBsb.Name = "txtBsb"
        Me.txtBsb.ReadOnly = True
        Me.txtBsb.Size = New System.Drawing.Size(641, 20)
        Me.txtBsb.TabIndex = 21
        '
        'txtAmount
        '
        Me.txtAmount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAmount.Enabled = False
        Me.txtAmount.Location = New System.Drawing.Point(89, 573)
        Me.txtAmount.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(641, 20)
        Me.txtAmount.TabIndex = 27
        '
        'lblBsbLabel
        '
        Me.lblBsbLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblBsbLabel.AutoSize = True
        Me.lblBsbLabel.Location = New System.Drawing.Point(-3, 498)
        Me.lblBsbLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblBsbLabel.Name = "lblBsbLabel"
        Me.lblBsbLabel.Size = New System.Drawing.Size(31, 13)
        Me.lblBsbLabel.TabIndex = 20
        Me.lblBsbLabel.Text = "BSB:"
        '
        'lblTranCodeLabel
        '
        Me.lblTranCodeLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblTranCodeLabel.AutoSize = True
        Me.lblTranCodeLabel.Location = New System.Drawing.Point(-3, 550)
        Me.lblTranCodeLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblTranCodeLabel.Name = "lblTranCodeLabel"
        Me.lblTranCodeLabel.Size = New System.Drawing.Size(60, 13)
        Me.lblTranCodeLabel.TabIndex = 24
        Me.lblTranCodeLabel.Text = "Tran Code:"
        '
        'txtAccount
        '
        Me.txtAccount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccount.Enabled = False
        Me.txtAccount.Location = New System.Drawing.Point(89, 521)
        Me.txtAccount.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.ReadOnly = True
        Me.txtAccount.Size = New System.Drawing.Size(641, 20)
        Me.txtAccount.TabIndex = 23
        '
        'txtTranCode
        '
        Me.txtTranCode.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTranCode.Enabled = False
        Me.txtTranCode.Location = New System.Drawing.Point(89, 547)
        Me.txtTranCode.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtTranCode.Name = "txtTranCode"
        Me.txtTranCode.ReadOnly = True
        Me.txtTranCode.Size = New System.Drawing.Size(641, 20)
        Me.txtTranCode.TabIndex = 25
        '
        'lblAccountLabel
        '
        Me.lblAccountLabel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblAccountLabel.AutoSize = True
        Me.lblAccountLabel.Location = New System.Drawing.Point(-3, 524)
        Me.lblAccountLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAccountLabel.Name = "lblAccountLabel"
        Me.lblAccountLabel.Size = New System.Drawing.Size(50, 13)
        Me.lblAccountLabel.TabIndex = 22
        Me.lblAccountLabel.Text = "Account:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.pnlBack, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlFront, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(730, 440)
        Me.TableLayoutPanel1.TabIndex = 32
        '
        'pnlBack
        '
        Me.pnlBack.Controls.Add(Me.lblBackLabel)
        Me.pnlBack.Controls.Add(Me.pbBack)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 223)
        Me.pnlBack.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(730, 217)
        Me.pnlBack.TabIndex = 1
        '
        'lblBackLabel
        '
        Me.lblBackLabel.AutoSize = True
        Me.lblBackLabel.Location = New System.Drawing.Point(3, 0)
        Me.lblBackLabel.Name = "lblBackLabel"
        Me.lblBackLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblBackLabel.TabIndex = 0
        Me.lblBackLabel.Text = "Back Image"
        '
        'pbBack
        '
        Me.pbBack.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbBack.Location = New System.Drawing.Point(0, 16)
        Me.pbBack.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pbBack.Name = "pbBack"
        Me.pbBack.Size = New System.Drawing.Size(730, 201)
        Me.pbBack.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbBack.TabIndex = 2
        Me.pbBack.TabStop = False
        '
        'pnlFront
        '
        Me.pnlFront.Controls.Add(Me.lblFrontLabel)
        Me.pnlFront.Controls.Add(Me.pbFront)
        Me.pnlFront.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlFront.Location = New System.Drawing.Point(0, 0)
        Me.pnlFront.Margin = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.pnlFront.Name = "pnlFront"
        Me.pnlFront.Size = New System.Drawing.Size(730, 217)
        Me.pnlFront.TabIndex = 0
        '
        'lblFrontLabel
        '
        Me.lblFrontLabel.AutoSize = True
        Me.lblFrontLabel.Location = New System.Drawing.Point(3, 0)
        Me.lblFrontLabel.Name = "lblFrontLabel"
        Me.lblFrontLabel.Size = New System.Drawing.Size(63, 13)
        Me.lblFrontLabel.TabIndex = 0
        Me.lblFrontLabel.Text = "Front Image"
        '
        'pbFront
        '
        Me.pbFront.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbFront.Location = New System.Drawing.Point(0, 16)
        Me.pbFront.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pbFront.Name = "pbFront"
        Me.pbFront.Size = New System.Drawing.Size(730, 201)
        Me.pbFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbFront.TabIndex = 1
        Me.pbFront.TabStop = False
        '
        'ChequeView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.cmbDocumentType)
        Me.Controls.Add(Me.lblDocumentType)
        Me.Controls.Add(Me.lblExAuxDomLabel)
        Me.Controls.Add(Me.txtExAuxDom)
        Me.Controls.Add(Me.lblMicrLabel)
        Me.Controls.Add(Me.txtAuxDom)
        Me.Controls.Add(Me.txtMicr)
        Me.Controls.Add(Me.lblAuxDomLabel)
        Me.Controls.Add(Me.lblAmountLabel)
        Me.Controls.Add(Me.txtBsb)
        Me.Controls.Add(Me.txtAmount)
        Me.Controls.Add(Me.lblBsbLabel)
        Me.Controls.Add(Me.lblTranCodeLabel)
        Me.Controls.Add(Me.txtAccount)
        Me.Controls.Add(Me.txtTranCode)
        Me.Controls.Add(Me.lblAccountLabel)
        Me.Name = "ChequeView"
        Me.Size = New System.Drawing.Size(730, 646)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFront.ResumeLayout(False)
        Me.pnlFront.PerformLayout()
        CType(Me.pbFront, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

End Sub
    Friend WithEvents cmbDocumentType As System.Windows.Forms.ComboBox
    Friend WithEvents lblDocumentType As System.Windows.Forms.Label
    Friend WithEvents lblExAuxDomLabel As System.Windows.Forms.Label
    Friend WithEvents txtExAuxDom As System.Windows.Forms.TextBox
    Friend WithEvents lblMicrLabel As System.Windows.Forms.Label
    Friend WithEvents txtAuxDom As System.Windows.Forms.TextBox
    Friend WithEvents txtMicr As System.Windows.Forms.TextBox
    Friend WithEvents lblAuxDomLabel As System.Windows.Forms.Label
    Friend WithEvents lblAmountLabel As System.Windows.Forms.Label
    Friend WithEvents txtBsb As System.Windows.Forms.TextBox
    Friend WithEvents txtAmount As System.Windows.Forms.TextBox
    Friend WithEvents lblBsbLabel As System.Windows.Forms.Label
    Friend WithEvents lblTranCodeLabel As System.Windows.Forms.Label
    Friend WithEvents txtAccount As System.Windows.Forms.TextBox
    Friend WithEvents txtTranCode As System.Windows.Forms.TextBox
    Friend WithEvents lblAccountLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents pnlBack As System.Windows.Forms.Panel
    Friend WithEvents lblBackLabel As System.Windows.Forms.Label
    Friend WithEvents pbBack As System.Windows.Forms.PictureBox
    Friend WithEvents pnlFront As System.Windows.Forms.Panel
    Friend WithEvents lblFrontLabel As System.Windows.Forms.Label
    Friend WithEvents pbFront As System.Windows.Forms.PictureBox

End Class
