''' <summary>
''' The items of a ProblemChequeListView. Every change to the list raises CollectionChanged, and a
''' change reported by any item in the list raises ProblemChequeListViewItemChanged.
''' </summary>
Public Class ProblemChequeListViewItemCollection
    Inherits System.Collections.ObjectModel.Collection(Of ProblemChequeListViewItem)

    Public Class ProblemChequeListViewItemChangedEventArgs
        Inherits EventArgs

        Private m_pclviItem As ProblemChequeListViewItem

        Protected Friend Sub New(ByVal pclviItem As ProblemChequeListViewItem)
            m_pclviItem = pclviItem
        End Sub

        Public ReadOnly Property ProblemChequeListViewItem As ProblemChequeListViewItem
            Get
                Return m_pclviItem
            End Get
        End Property
    End Class

    Friend Event CollectionChanged(ByVal sender As Object)
    Public Event ProblemChequeListViewItemChanged(ByVal sender As Object, ByVal e As ProblemChequeListViewItemChangedEventArgs)

    ''' <summary>
    ''' The owning view listens to this collection's events, so the items need no parent.
    ''' </summary>
    Protected Friend Sub New(ByVal pclvParent As ProblemChequeListView)
    End Sub

    Protected Overrides Sub InsertItem(ByVal index As Integer, ByVal item As ProblemChequeListViewItem)
        MyBase.InsertItem(index, item)
        AddHandler item.EntryChanged, AddressOf Item_EntryChanged
        RaiseEvent CollectionChanged(Me)
    End Sub

    Protected Overrides Sub ClearItems()
        For Each pclviItem As ProblemChequeListViewItem In Me
            RemoveHandler pclviItem.EntryChanged, AddressOf Item_EntryChanged
        Next
        MyBase.ClearItems()
        RaiseEvent CollectionChanged(Me)
    End Sub

    Private Sub Item_EntryChanged(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ProblemChequeListViewItemChanged(Me, New ProblemChequeListViewItemChangedEventArgs(DirectCast(sender, ProblemChequeListViewItem)))
    End Sub
End Class
