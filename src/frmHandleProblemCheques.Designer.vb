<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHandleProblemCheques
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
        Me.pclvCheques = New AifAggregator.ProblemChequeListView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cvCheque = New AifAggregator.ProblemChequeEditor()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.rbResolutionNone = New System.Windows.Forms.RadioButton()
        Me.rbResolutionExclude = New System.Windows.Forms.RadioButton()
        Me.rbResolutionInclude = New System.Windows.Forms.RadioButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblProblem = New System.Windows.Forms.Label()
        Me.butAccept = New System.Windows.Forms.Button()
        Me.butCancel = New System.Windows.Forms.Button()
        CType(Me.scContainer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scContainer.Panel1.SuspendLayout()
        Me.scContainer.Panel2.SuspendLayout()
        Me.scContainer.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        Me.scContainer.Panel1.Controls.Add(Me.pclvCheques)
        Me.scContainer.Panel1MinSize = 100
        '
        'scContainer.Panel2
        '
        Me.scContainer.Panel2.Controls.Add(Me.GroupBox3)
        Me.scContainer.Panel2.Controls.Add(Me.GroupBox2)
        Me.scContainer.Panel2.Controls.Add(Me.GroupBox1)
        Me.scContainer.Size = New System.Drawing.Size(980, 646)
        Me.scContainer.SplitterDistance = 391
        Me.scContainer.TabIndex = 0
        '
        'pclvCheques
        '
        Me.pclvCheques.BackColor = System.Drawing.SystemColors.Window
        Me.pclvCheques.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pclvCheques.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pclvCheques.ItemPadding = New System.Windows.Forms.Padding(0)
        Me.pclvCheques.Location = New System.Drawing.Point(0, 0)
        Me.pclvCheques.Name = "pclvCheques"
        Me.pclvCheques.SelectedItem = Nothing
        Me.pclvCheques.Size = New System.Drawing.Size(391, 646)
        Me.pclvCheques.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.cvCheque)
        Me.GroupBox3.Location = New System.Drawing.Point(3, 100)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(579, 543)
        Me.GroupBox3.TabIndex = 4
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cheque Information"
        '
        'cvCheque
        '
        Me.cvCheque.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cvCheque.Location = New System.Drawing.Point(3, 16)
        Me.cvCheque.Name = "cvCheque"
        Me.cvCheque.Size = New System.Drawing.Size(573, 524)
        Me.cvCheque.TabIndex = 0
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.rbResolutionNone)
        Me.GroupBox2.Controls.Add(Me.rbResolutionExclude)
        Me.GroupBox2.Controls.Add(Me.rbResolutionInclude)
        Me.GroupBox2.Location = New System.Drawing.Point(3, 49)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(579, 45)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Resolution"
        '
        'rbResolutionNone
        '
        Me.rbResolutionNone.AutoSize = True
        Me.rbResolutionNone.Enabled = False
        Me.rbResolutionNone.Location = New System.Drawing.Point(6, 19)
        Me.rbResolutionNone.Name = "rbResolutionNone"
        Me.rbResolutionNone.Size = New System.Drawing.Size(77, 17)
        Me.rbResolutionNone.TabIndex = 2
        Me.rbResolutionNone.TabStop = True
        Me.rbResolutionNone.Text = "Undecided"
        Me.rbResolutionNone.UseVisualStyleBackColor = True
        '
        'rbResolutionExclude
        '
        Me.rbResolutionExclude.AutoSize = True
        Me.rbResolutionExclude.Enabled = False
        Me.rbResolutionExclude.Location = New System.Drawing.Point(296, 19)
        Me.rbResolutionExclude.Name = "rbResolutionExclude"
        Me.rbResolutionExclude.Size = New System.Drawing.Size(101, 17)
        Me.rbResolutionExclude.TabIndex = 1
        Me.rbResolutionExclude.TabStop = True
        Me.rbResolutionExclude.Text = "Discard Cheque"
        Me.rbResolutionExclude.UseVisualStyleBackColor = True
        '
        'rbResolutionInclude
        '
        Me.rbResolutionInclude.AutoSize = True
        Me.rbResolutionInclude.Enabled = False
        Me.rbResolutionInclude.Location = New System.Drawing.Point(145, 19)
        Me.rbResolutionInclude.Name = "rbResolutionInclude"
        Me.rbResolutionInclude.Size = New System.Drawing.Size(100, 17)
        Me.rbResolutionInclude.TabIndex = 0
        Me.rbResolutionInclude.TabStop = True
        Me.rbResolutionInclude.Text = "Include Cheque"
        Me.rbResolutionInclude.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.lblProblem)
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(579, 40)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Problem"
        '
        'lblProblem
        '
        Me.lblProblem.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblProblem.Location = New System.Drawing.Point(3, 16)
        Me.lblProblem.Name = "lblProblem"
        Me.lblProblem.Size = New System.Drawing.Size(573, 21)
        Me.lblProblem.TabIndex = 0
        '
        'butAccept
        '
        Me.butAccept.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butAccept.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.butAccept.Location = New System.Drawing.Point(836, 664)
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
        Me.butCancel.Location = New System.Drawing.Point(917, 664)
        Me.butCancel.Name = "butCancel"
        Me.butCancel.Size = New System.Drawing.Size(75, 23)
        Me.butCancel.TabIndex = 2
        Me.butCancel.Text = "Cancel"
        Me.butCancel.UseVisualStyleBackColor = True
        '
        'frmHandleProblemCheques
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1004, 699)
        Me.Controls.Add(Me.butCancel)
        Me.Controls.Add(Me.butAccept)
        Me.Controls.Add(Me.scContainer)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmHandleProblemCheques"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Problem Cheques"
        Me.scContainer.Panel1.ResumeLayout(False)
        Me.scContainer.Panel2.ResumeLayout(False)
        CType(Me.scContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scContainer.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pclvCheques As ProblemChequeListView
    Friend WithEvents scContainer As System.Windows.Forms.SplitContainer
    Friend WithEvents butAccept As System.Windows.Forms.Button
    Friend WithEvents butCancel As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rbResolutionExclude As System.Windows.Forms.RadioButton
    Friend WithEvents rbResolutionInclude As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents lblProblem As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cvCheque As AifAggregator.ProblemChequeEditor
    Friend WithEvents rbResolutionNone As System.Windows.Forms.RadioButton
End Class
