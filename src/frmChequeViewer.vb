''' <summary>
''' Lists cheque entries and shows the selected one's front and back images beside an editor.
''' Assigning AifEntries swaps the backing list and rebuilds the list view from it; a selection
''' disposes the images then shown and decodes new ones from the entry's byte arrays, and an editor
''' update repaints the list so edits appear.
''' </summary>
Public Class frmChequeViewer
  Private m_lstEntries As New List(Of AifEntry)

  Public Property AifEntries() As List(Of AifEntry)
    Get
      Return m_lstEntries
    End Get
    Set(ByVal value As List(Of AifEntry))
      m_lstEntries = value

      alvCheques.Items.Clear()

      For Each ent As AifEntry In m_lstEntries
        alvCheques.Items.Add(New AifListViewItem(ent))
      Next
    End Set
  End Property


  Private Sub alvCheques_ItemSelected(ByVal sender As Object, ByVal e As AifListView.AifListViewItemSelectedEventArgs) Handles alvCheques.ItemSelected
    Dim ent As AifEntry = e.Item.Entry
    Dim imgToDispose As Image

    imgToDispose = pbFront.Image
    ' Detaching before Dispose keeps the picture box from ever holding a disposed image.
    pbFront.Image = Nothing

    If imgToDispose IsNot Nothing Then
      imgToDispose.Dispose()
    End If

    imgToDispose = pbBack.Image
    pbBack.Image = Nothing

    If imgToDispose IsNot Nothing Then
      imgToDispose.Dispose()
    End If

    If ent IsNot Nothing Then
      ' Each image reads its stream as it is drawn, so the streams stay open with them.
      pbFront.Image = Image.FromStream(New IO.MemoryStream(ent.FrontImage))
      pbBack.Image = Image.FromStream(New IO.MemoryStream(ent.BackImage))

      aeEditor.AifEntry = e.Item.Entry
    Else
      aeEditor.AifEntry = Nothing
    End If
  End Sub

  Private Sub aeEditor_AifUpdated(ByVal sender As Object, ByVal e As System.EventArgs) Handles aeEditor.AifUpdated
    alvCheques.Invalidate()
  End Sub
End Class
