''' <summary>
''' Keeps the list view's items in a List guarded by SyncLock on that list, because the list view's
''' thumbnail thread reads and enumerates it while the UI thread changes it. Every change also sets
''' or clears the affected items' parent and then raises CollectionChanged, which the owning list
''' view handles by recomputing scrolling, waking the thumbnail thread and repainting. The event is
''' raised after the lock is released, so handlers run without holding it. Enumeration walks a
''' snapshot copied under the lock, so a walk never sees a change made during it.
''' </summary>
Public Class AifListViewItemCollection
    Implements IList(Of AifListViewItem)


    ''' <summary>
    ''' Besides holding the items, this list is the lock object for every member of the collection.
    ''' </summary>
    Private m_lstItems As List(Of AifListViewItem) = New List(Of AifListViewItem)
    Private m_alvParent As AifListView

    Friend Event CollectionChanged(sender As Object)

    Protected Friend Sub New(alvParent As AifListView)
        m_alvParent = alvParent
    End Sub

    Public Sub Add(item As AifListViewItem) Implements System.Collections.Generic.ICollection(Of AifListViewItem).Add
        SyncLock (m_lstItems)
            m_lstItems.Add(item)
            item.SetParent(m_alvParent)
        End SyncLock
        RaiseEvent CollectionChanged(Me)
    End Sub

    ''' <summary>
    ''' Sets the parent on each item after the whole range is added; the passed sequence is walked
    ''' twice, once by AddRange and once by the loop.
    ''' </summary>
    Public Sub AddRange(items As IEnumerable(Of AifListViewItem))
        SyncLock (m_lstItems)
            m_lstItems.AddRange(items)

            For Each i As AifListViewItem In items
                i.SetParent(m_alvParent)
            Next
        End SyncLock
        RaiseEvent CollectionChanged(Me)
    End Sub

    ''' <summary>
    ''' Detaches every item before emptying the list, so no removed item keeps the list view as its
    ''' parent.
    ''' </summary>
    Public Sub Clear() Implements System.Collections.Generic.ICollection(Of AifListViewItem).Clear
        SyncLock (m_lstItems)
            For Each i As AifListViewItem In m_lstItems
                i.SetParent(Nothing)
            Next
            m_lstItems.Clear()
        End SyncLock
        RaiseEvent CollectionChanged(Me)
    End Sub

    Public Function Contains(item As AifListViewItem) As Boolean Implements System.Collections.Generic.ICollection(Of AifListViewItem).Contains
        SyncLock (m_lstItems)
            Return m_lstItems.Contains(item)
        End SyncLock
    End Function

    Public Sub CopyTo(array() As AifListViewItem, arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of AifListViewItem).CopyTo
        SyncLock (m_lstItems)
            m_lstItems.CopyTo(array, arrayIndex)
        End SyncLock
    End Sub

    Public ReadOnly Property Count As Integer Implements System.Collections.Generic.ICollection(Of AifListViewItem).Count
        Get
            SyncLock (m_lstItems)
                Return m_lstItems.Count
            End SyncLock
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements System.Collections.Generic.ICollection(Of AifListViewItem).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Returns whether the item was found, but clears the passed item's parent and raises
    ''' CollectionChanged in either case.
    ''' </summary>
    Public Function Remove(item As AifListViewItem) As Boolean Implements System.Collections.Generic.ICollection(Of AifListViewItem).Remove
        Dim blnResult As Boolean
        SyncLock (m_lstItems)
            blnResult = m_lstItems.Remove(item)
            item.SetParent(Nothing)
        End SyncLock
        RaiseEvent CollectionChanged(Me)
        Return blnResult
    End Function

    ''' <summary>
    ''' Walks a copy taken under the lock, so the other thread may change the list during the walk.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of AifListViewItem) Implements System.Collections.Generic.IEnumerable(Of AifListViewItem).GetEnumerator
        SyncLock (m_lstItems)
            Return New List(Of AifListViewItem)(m_lstItems).GetEnumerator
        End SyncLock
    End Function

    Public Function IndexOf(item As AifListViewItem) As Integer Implements System.Collections.Generic.IList(Of AifListViewItem).IndexOf
        SyncLock (m_lstItems)
            Return m_lstItems.IndexOf(item)
        End SyncLock
    End Function

    Public Sub Insert(index As Integer, item As AifListViewItem) Implements System.Collections.Generic.IList(Of AifListViewItem).Insert
        SyncLock (m_lstItems)
            m_lstItems.Insert(index, item)
            item.SetParent(m_alvParent)
        End SyncLock
        RaiseEvent CollectionChanged(Me)
    End Sub

    Default Public Property Item(index As Integer) As AifListViewItem Implements System.Collections.Generic.IList(Of AifListViewItem).Item
        Get
            SyncLock (m_lstItems)
                Return m_lstItems.Item(index)
            End SyncLock
        End Get
        Set(value As AifListViewItem)
            ' Detaches the replaced item and attaches the new one; an index outside the list
            ' throws on the first access, before anything changes.
            SyncLock (m_lstItems)
                m_lstItems(index).SetParent(Nothing)
                m_lstItems.Item(index) = value
                m_lstItems(index).SetParent(m_alvParent)
            End SyncLock
            RaiseEvent CollectionChanged(Me)
        End Set
    End Property

    Public Sub RemoveAt(index As Integer) Implements System.Collections.Generic.IList(Of AifListViewItem).RemoveAt
        SyncLock (m_lstItems)
            ' Detaches the item first, while the index still refers to it.
            m_lstItems(index).SetParent(Nothing)
            m_lstItems.RemoveAt(index)
        End SyncLock
        RaiseEvent CollectionChanged(Me)
    End Sub

    ''' <summary>
    ''' Non-generic form required by IEnumerable; it returns the same snapshot enumerator as the
    ''' generic one.
    ''' </summary>
    Public Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
