<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDeviceList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDeviceList))
        Me.butClose = New System.Windows.Forms.Button()
        Me.butRemoveDevice = New System.Windows.Forms.Button()
        Me.lvRegisteredDevices = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'butClose
        '
        Me.butClose.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.butClose.Location = New System.Drawing.Point(480, 356)
        Me.butClose.Name = "butClose"
        Me.butClose.Size = New System.Drawing.Size(75, 23)
        Me.butClose.TabIndex = 6
        Me.butClose.Text = "Close"
        Me.butClose.UseVisualStyleBackColor = True
        '
        'butRemoveDevice
        '
        Me.butRemoveDevice.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.butRemoveDevice.Enabled = False
        Me.butRemoveDevice.Location = New System.Drawing.Point(12, 356)
        Me.butRemoveDevice.Name = "butRemoveDevice"
        Me.butRemoveDevice.Size = New System.Drawing.Size(130, 23)
        Me.butRemoveDevice.TabIndex = 8
        Me.butRemoveDevice.Text = "Remove Device"
        Me.butRemoveDevice.UseVisualStyleBackColor = True
        '
        'lvRegisteredDevices
        '
        Me.lvRegisteredDevices.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvRegisteredDevices.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2, Me.ColumnHeader1, Me.ColumnHeader3})
        Me.lvRegisteredDevices.FullRowSelect = True
        Me.lvRegisteredDevices.Location = New System.Drawing.Point(12, 12)
        Me.lvRegisteredDevices.MultiSelect = False
        Me.lvRegisteredDevices.Name = "lvRegisteredDevices"
        Me.lvRegisteredDevices.Size = New System.Drawing.Size(543, 338)
        Me.lvRegisteredDevices.TabIndex = 1
        Me.lvRegisteredDevices.UseCompatibleStateImageBehavior = False
        Me.lvRegisteredDevices.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Device Serial"
        Me.ColumnHeader2.Width = 160
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "First Seen"
        Me.ColumnHeader1.Width = 160
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Last Seen"
        Me.ColumnHeader3.Width = 160
        '
        'frmDeviceList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(567, 391)
        Me.Controls.Add(Me.butRemoveDevice)
        Me.Controls.Add(Me.lvRegisteredDevices)
        Me.Controls.Add(Me.butClose)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmDeviceList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Known Devices"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents butClose As System.Windows.Forms.Button
    Friend WithEvents lvRegisteredDevices As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents butRemoveDevice As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
End Class
