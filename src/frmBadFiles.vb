' Lists the caller's bad files, one row each, with file name and failure reason. Each row carries
' its BadAifFile in Tag, so Explorer can show the first selected file. That menu item is enabled
' only when a row is selected.
Imports System.ComponentModel
Public Class frmBadFiles

    ''' <summary>
    ''' Set this before the form loads; rows are built only once, in Load.
    ''' </summary>
    Public Property BadFiles As List(Of BadAifFile)

    Private Sub frmBadFiles_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If BadFiles IsNot Nothing Then
            For Each bf In BadFiles
                Dim lvi As New ListViewItem(New String() {bf.FileName, bf.FailureReason})
                ' The click handler reads FullPath from the Tag.
                lvi.Tag = bf
                lvBadFiles.Items.Add(lvi)
            Next
        End If
    End Sub

    Private Sub cmsContext_Opening(sender As Object, e As CancelEventArgs) Handles cmsContext.Opening
        mnuShowInExplorer.Enabled = lvBadFiles.SelectedItems.Count > 0
    End Sub

    Private Sub mnuShowInExplorer_Click(sender As Object, e As EventArgs) Handles mnuShowInExplorer.Click
        If lvBadFiles.SelectedItems.Count > 0 Then
            Dim bf As BadAifFile = DirectCast(lvBadFiles.SelectedItems(0).Tag, BadAifFile)
            ' The /select, switch opens the folder with the file highlighted. The quotes keep
            ' paths with spaces together.
            Process.Start("explorer.exe", "/select,""" & bf.FullPath & """")
        End If
    End Sub
End Class
