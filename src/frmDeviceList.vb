''' <summary>
''' Lists the known devices held in modMain.Settings and lets the user remove selected ones: each
''' removal goes to KnownDeviceManager by serial, the settings are then saved, and only afterwards
''' are the matching rows dropped from the list.
''' </summary>
Public Class frmDeviceList

    Private Sub frmDeviceList_Load(sender As Object, e As EventArgs) Handles Me.Load
        UpdateDeviceList()
    End Sub

    Private Sub butClose_Click(sender As Object, e As EventArgs) Handles butClose.Click
        Me.Close()
    End Sub

    Private Sub lvRegisteredDevices_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvRegisteredDevices.SelectedIndexChanged
        ' The remove button is enabled only while at least one row is selected.
        If lvRegisteredDevices.SelectedIndices.Count <> 0 Then
            butRemoveDevice.Enabled = True
        Else
            butRemoveDevice.Enabled = False
        End If
    End Sub

    Private Sub butRemoveDevice_Click(sender As Object, e As EventArgs) Handles butRemoveDevice.Click
        ' Rows are gathered here first because removing them while looping over SelectedItems
        ' would change the collection being enumerated.
        Dim remove As New List(Of ListViewItem)

        If lvRegisteredDevices.SelectedItems.Count > 0 Then
            For Each itm As ListViewItem In lvRegisteredDevices.SelectedItems
                KnownDeviceManager.RemoveDevice(itm.Text)
                remove.Add(itm)
            Next

            ' A failed save is only reported, and the rows are still removed below.
            Try
                modMain.Settings.SaveSettings()
            Catch ex As Exception
                MsgBox("The settings could not be saved: " & ex.Message, MsgBoxStyle.Critical, "Error")
            End Try

            For Each itm As ListViewItem In remove
                lvRegisteredDevices.Items.Remove(itm)
            Next
        End If
    End Sub

    Private Sub UpdateDeviceList()
        lvRegisteredDevices.Items.Clear()

        For Each kd As KnownDevice In modMain.Settings.KnownDevices
            ' The first column holds the serial, which is the text that removal passes to
            ' RemoveDevice.
            Dim li As New ListViewItem(kd.Serial)

            li.SubItems.Add(kd.FirstSeen.ToString("dd/MM/yyyy HH:mm:ss"))
            li.SubItems.Add(kd.LastSeen.ToString("dd/MM/yyyy HH:mm:ss"))

            lvRegisteredDevices.Items.Add(li)
        Next
    End Sub

End Class
