<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChequeViewer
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
        Me.scContainer = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlBack = New System.Windows.Forms.Panel()
        Me.lblBackLabel = New System.Windows.Forms.Label()
        Me.pbBack = New System.Windows.Forms.PictureBox()
        Me.pnlFront = New System.Windows.Forms.Panel()
        Me.lblFrontLabel = New System.Windows.Forms.Label()
        Me.pbFront = New System.Windows.Forms.PictureBox()
        Me.butAccept = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        Me.alvCheques = New AifAggregator.AifListView()
        Me.aeEditor = New AifAggregator.AifEditor()
        CType(Me.scContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scContainer.Panel1.SuspendLayout()
        Me.scContainer.Panel2.SuspendLayout()
        Me.scContainer.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.pnlBack.SuspendLayout()
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFront.SuspendLayout()
        CType(Me.pbFront, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'scContainer
        '
        Me.scContainer.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.scContainer.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.scContainer.Location = New System.Drawing.Point(12, 12)
        Me.scContainer.Name = "scContainer"
        '
        'scContainer.Panel1
        '
        Me.scContainer.Panel1.Controls.Add(Me.alvCheques)
        Me.scContainer.Panel1MinSize = 100
        '
        'scContainer.Panel2
        '
        Me.scContainer.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.scContainer.Panel2.Controls.Add(Me.aeEditor)
        Me.scContainer.Size = New System.Drawing.Size(792, 519)
        Me.scContainer.SplitterDistance = 211
        Me.scContainer.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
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
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(577, 309)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'pnlBack
        '
        Me.pnlBack.Controls.Add(Me.lblBackLabel)
        Me.pnlBack.Controls.Add(Me.pbBack)
        Me.pnlBack.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBack.Location = New System.Drawing.Point(0, 157)
        Me.pnlBack.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pnlBack.Name = "pnlBack"
        Me.pnlBack.Size = New System.Drawing.Size(577, 152)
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
        Me.pbBack.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pbBack.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbBack.Location = New System.Drawing.Point(0, 16)
        Me.pbBack.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pbBack.Name = "pbBack"
        Me.pbBack.Size = New System.Drawing.Size(577, 136)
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
        Me.pnlFront.Size = New System.Drawing.Size(577, 151)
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
        Me.pbFront.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.pbFront.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbFront.Location = New System.Drawing.Point(0, 16)
        Me.pbFront.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.pbFront.Name = "pbFront"
        Me.pbFront.Size = New System.Drawing.Size(577, 135)
        Me.pbFront.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pbFront.TabIndex = 1
        Me.pbFront.TabStop = False
        '
        'butAccept
        '
        Me.butAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butAccept.Location = New System.Drawing.Point(648, 537)
        Me.butAccept.Name = "butAccept"
        Me.butAccept.Size = New System.Drawing.Size(75, 23)
        Me.butAccept.TabIndex = 1
        Me.butAccept.Text = "Accept"
        Me.butAccept.UseVisualStyleBackColor = True
        '
        'butCancel
        '
        Me.butCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.butCancel.Location = New System.Drawing.Point(729, 537)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 2
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'alvCheques
        '
        Me.alvCheques.BackColor = System.Drawing.SystemColors.Window
        Me.alvCheques.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.alvCheques.Dock = System.Windows.Forms.DockStyle.Fill
        Me.alvCheques.ItemPadding = New System.Windows.Forms.Padding(0)
        Me.alvCheques.Location = New System.Drawing.Point(0, 0)
        Me.alvCheques.Name = "alvCheques"
        Me.alvCheques.SelectedItem = Nothing
        Me.alvCheques.Size = New System.Drawing.Size(211, 519)
        Me.alvCheques.TabIndex = 0
        '
        'aeEditor
        '
        Me.aeEditor.AifEntry = Nothing
        Me.aeEditor.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.aeEditor.Location = New System.Drawing.Point(0, 315)
        Me.aeEditor.Margin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.aeEditor.Name = "aeEditor"
        Me.aeEditor.Size = New System.Drawing.Size(577, 204)
        Me.aeEditor.TabIndex = 1
        '
        'frmChequeViewer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(816, 572)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butAccept)
        Me.Controls.Add(Me.scContainer)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmChequeViewer"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Cheque Viewer"
        Me.scContainer.Panel1.ResumeLayout(False)
        Me.scContainer.Panel2.ResumeLayout(False)
        CType(Me.scContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scContainer.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.pnlBack.ResumeLayout(False)
        Me.pnlBack.PerformLayout()
        CType(Me.pbBack, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFront.ResumeLayout(False)
        Me.pnlFront.PerformLayout()
        CType(Me.pbFront, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pbFront As System.Windows.Forms.PictureBox
    Friend WithEvents pbBack As System.Windows.Forms.PictureBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents alvCheques As AifAggregator.AifListView
    Friend WithEvents scContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlFront As System.Windows.Forms.Panel
    Friend WithEvents lblFrontLabel As System.Windows.Forms.Label
    Friend WithEvents pnlBack As System.Windows.Forms.Panel
    Friend WithEvents lblBackLabel As System.Windows.Forms.Label
    Friend WithEvents aeEditor As AifAggregator.AifEditor
    Friend WithEvents butAccept As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
End Class
