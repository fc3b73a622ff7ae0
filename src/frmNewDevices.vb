' Dialog that lists caller-supplied serial numbers as checkable items and hands back the ones
' still checked. The caller sets SerialsIn before showing the form, because the Load handler reads
' it, then checks DialogResult and reads SerialsOut.
Imports Valtatia.Logging

Public Class frmNewDevices

    Private m_lstSerialsIn As List(Of String)
    Private m_lstSerialsOut As New List(Of String)

    Public Property SerialsIn() As List(Of String)
        Get
            Return m_lstSerialsIn
        End Get
        Set(ByVal value As List(Of String))
            m_lstSerialsIn = value
        End Set
    End Property

    Public ReadOnly Property SerialsOut() As List(Of String)
        Get
            Return m_lstSerialsOut
        End Get
    End Property

    Private Sub frmNewDevices_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load

        Log.LogInfo("Showing ""New Devices"" form.", "frmNewDevices_Load")

        ' Every serial starts checked, so the user unchecks devices to leave them out.
        For Each serial As String In m_lstSerialsIn
            Dim lviSerial As New ListViewItem(serial)
            lviSerial.Checked = True
            lvSerials.Items.Add(lviSerial)
        Next

    End Sub

    Private Sub butCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butCancel.Click

        Log.LogInfo("""New Devices"" form cancelled.", "butCancel_Click")

        ' Cancel adds nothing to SerialsOut.
        DialogResult = DialogResult.Cancel
        Close()

    End Sub

    Private Sub butOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles butOk.Click

        Log.LogInfo("""New Devices"" form accepted.", "butOk_Click")

        ' Checked items are copied in list order, so unchecking all of them gives an empty
        ' SerialsOut with DialogResult OK.
        For Each lviDevice As ListViewItem In lvSerials.Items
            If lviDevice.Checked = True Then
                m_lstSerialsOut.Add(lviDevice.Text)
            End If
        Next

        DialogResult = DialogResult.OK
        Close()

    End Sub

End Class
