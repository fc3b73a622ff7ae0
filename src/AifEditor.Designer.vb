<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AifEditor
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cmbDocumentType = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblDocumentType
        '
        Me.lblDocumentType.AutoSize = True
        Me.lblDocumentType.Location = New System.Drawing.Point(0, 185)
        Me.lblDocumentType.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblDocumentType.Name = "lblDocumentType"
        Me.lblDocumentType.Size = New System.Drawing.Size(86, 13)
        Me.lblDocumentType.TabIndex = 14
        Me.lblDocumentType.Text = "Document Type:"
        '
        'lblExAuxDomLabel
        '
        Me.lblExAuxDomLabel.AutoSize = True
        Me.lblExAuxDomLabel.Location = New System.Drawing.Point(0, 3)
        Me.lblExAuxDomLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblExAuxDomLabel.Name = "lblExAuxDomLabel"
        Me.lblExAuxDomLabel.Size = New System.Drawing.Size(71, 13)
        Me.lblExAuxDomLabel.TabIndex = 0
        Me.lblExAuxDomLabel.Text = "Ex. Aux Dom:"
        '
        'txtExAuxDom
        '
        Me.txtExAuxDom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtExAuxDom.Enabled = False
        Me.txtExAuxDom.Location = New System.Drawing.Point(92, 0)
        Me.txtExAuxDom.Margin = New System.Windows.Forms.Padding(3, 0, 0, 3)
        Me.txtExAuxDom.Name = "txtExAuxDom"
        Me.txtExAuxDom.ReadOnly = True
        Me.txtExAuxDom.Size = New System.Drawing.Size(601, 20)
        Me.txtExAuxDom.TabIndex = 1
        '
        'lblMicrLabel
        '
        Me.lblMicrLabel.AutoSize = True
        Me.lblMicrLabel.Location = New System.Drawing.Point(0, 159)
        Me.lblMicrLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblMicrLabel.Name = "lblMicrLabel"
        Me.lblMicrLabel.Size = New System.Drawing.Size(37, 13)
        Me.lblMicrLabel.TabIndex = 12
        Me.lblMicrLabel.Text = "MICR:"
        '
        'txtAuxDom
        '
        Me.txtAuxDom.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAuxDom.Enabled = False
        Me.txtAuxDom.Location = New System.Drawing.Point(92, 26)
        Me.txtAuxDom.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAuxDom.Name = "txtAuxDom"
        Me.txtAuxDom.ReadOnly = True
        Me.txtAuxDom.Size = New System.Drawing.Size(601, 20)
        Me.txtAuxDom.TabIndex = 3
        '
        'txtMicr
        '
        Me.txtMicr.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtMicr.Enabled = False
        Me.txtMicr.Location = New System.Drawing.Point(92, 156)
        Me.txtMicr.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtMicr.Name = "txtMicr"
        Me.txtMicr.ReadOnly = True
        Me.txtMicr.Size = New System.Drawing.Size(602, 20)
        Me.txtMicr.TabIndex = 13
        '
        'lblAuxDomLabel
        '
        Me.lblAuxDomLabel.AutoSize = True
        Me.lblAuxDomLabel.Location = New System.Drawing.Point(0, 29)
        Me.lblAuxDomLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAuxDomLabel.Name = "lblAuxDomLabel"
        Me.lblAuxDomLabel.Size = New System.Drawing.Size(64, 13)
        Me.lblAuxDomLabel.TabIndex = 2
        Me.lblAuxDomLabel.Text = "Cheque No:"
        '
        'lblAmountLabel
        '
        Me.lblAmountLabel.AutoSize = True
        Me.lblAmountLabel.Location = New System.Drawing.Point(0, 133)
        Me.lblAmountLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAmountLabel.Name = "lblAmountLabel"
        Me.lblAmountLabel.Size = New System.Drawing.Size(46, 13)
        Me.lblAmountLabel.TabIndex = 10
        Me.lblAmountLabel.Text = "Amount:"
        '
        'txtBsb
        '
        Me.txtBsb.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtBsb.Enabled = False
        Me.txtBsb.Location = New System.Drawing.Point(92, 52)
        Me.txtBsb.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtBsb.Name = "txtBsb"
        Me.txtBsb.ReadOnly = True
        Me.txtBsb.Size = New System.Drawing.Size(602, 20)
        Me.txtBsb.TabIndex = 5
        '
        'txtAmount
        '
        Me.txtAmount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAmount.Enabled = False
        Me.txtAmount.Location = New System.Drawing.Point(92, 130)
        Me.txtAmount.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAmount.Name = "txtAmount"
        Me.txtAmount.ReadOnly = True
        Me.txtAmount.Size = New System.Drawing.Size(602, 20)
        Me.txtAmount.TabIndex = 11
        '
        'lblBsbLabel
        '
        Me.lblBsbLabel.AutoSize = True
        Me.lblBsbLabel.Location = New System.Drawing.Point(0, 55)
        Me.lblBsbLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblBsbLabel.Name = "lblBsbLabel"
        Me.lblBsbLabel.Size = New System.Drawing.Size(31, 13)
        Me.lblBsbLabel.TabIndex = 4
        Me.lblBsbLabel.Text = "BSB:"
        '
        'lblTranCodeLabel
        '
        Me.lblTranCodeLabel.AutoSize = True
        Me.lblTranCodeLabel.Location = New System.Drawing.Point(0, 107)
        Me.lblTranCodeLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblTranCodeLabel.Name = "lblTranCodeLabel"
        Me.lblTranCodeLabel.Size = New System.Drawing.Size(60, 13)
        Me.lblTranCodeLabel.TabIndex = 8
        Me.lblTranCodeLabel.Text = "Tran Code:"
        '
        'txtAccount
        '
        Me.txtAccount.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAccount.Enabled = False
        Me.txtAccount.Location = New System.Drawing.Point(92, 78)
        Me.txtAccount.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtAccount.Name = "txtAccount"
        Me.txtAccount.ReadOnly = True
        Me.txtAccount.Size = New System.Drawing.Size(602, 20)
        Me.txtAccount.TabIndex = 7
        '
        'txtTranCode
        '
        Me.txtTranCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtTranCode.Enabled = False
        Me.txtTranCode.Location = New System.Drawing.Point(92, 104)
        Me.txtTranCode.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.txtTranCode.Name = "txtTranCode"
        Me.txtTranCode.ReadOnly = True
        Me.txtTranCode.Size = New System.Drawing.Size(602, 20)
        Me.txtTranCode.TabIndex = 9
        '
        'lblAccountLabel
        '
        Me.lblAccountLabel.AutoSize = True
        Me.lblAccountLabel.Location = New System.Drawing.Point(0, 81)
        Me.lblAccountLabel.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.lblAccountLabel.Name = "lblAccountLabel"
        Me.lblAccountLabel.Size = New System.Drawing.Size(50, 13)
        Me.lblAccountLabel.TabIndex = 6
        Me.lblAccountLabel.Text = "Account:"
        '
        'cmbDocumentType
        '
        Me.cmbDocumentType.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDocumentType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDocumentType.FormattingEnabled = True
        Me.cmbDocumentType.Items.AddRange(New Object() {"Debit", "Credit"})
        Me.cmbDocumentType.Location = New System.Drawing.Point(92, 182)
        Me.cmbDocumentType.Name = "cmbDocumentType"
        Me.cmbDocumentType.Size = New System.Drawing.Size(602, 21)
        Me.cmbDocumentType.TabIndex = 15
        '
        'AifEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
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
        Me.Name = "AifEditor"
        Me.Size = New System.Drawing.Size(694, 204)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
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
    Friend WithEvents cmbDocumentType As System.Windows.Forms.ComboBox

End Class
