' Shows a scrolling, owner-drawn vertical list of problem cheque items, one row per item, with a
' thumbnail at the left and three text lines for the MICR line, the problem cause and the
' resolution, coloured by resolution state. Each paint draws the visible rows into an off-screen
' bitmap and then copies it to the screen. The row range comes from a pixel scroll offset divided
' by a fixed row height built from padding and image size. A worker thread started in the
' constructor builds thumbnails: the UI thread fills a locked queue with visible items lacking a
' valid thumbnail and signals an AutoResetEvent, and the worker drains that queue and then looks
' for any other invalid item. Mouse and keyboard selection both go through SelectedItem, which
' scrolls the item into view and raises ItemSelected, while item changes reported by the
' collection are forwarded as ItemUpdated.
Option Explicit On

Imports System.ComponentModel
Imports System.Threading

''' <summary>
''' Makes ItemSelected the event the forms designer wires up when the control is double-clicked.
''' </summary>
<DefaultEvent("ItemSelected")> _
Public Class ProblemChequeListView
    Inherits UserControl

#Region "Custom Types"

    ''' <summary>
    ''' Carries the newly selected item to ItemSelected handlers; the Protected Friend constructor
    ''' limits creation to this assembly or derived types, and the item cannot be changed once
    ''' built.
    ''' </summary>
    Public Class ProblemChequeListViewItemSelectedEventArgs
        Inherits EventArgs

        Protected Friend Sub New(ByVal pclviItem As ProblemChequeListViewItem)
            Me.m_pItem = pclviItem
        End Sub


        Private m_pItem As ProblemChequeListViewItem
        Public ReadOnly Property Item() As ProblemChequeListViewItem
            Get
                Return m_pItem
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same shape as the selection arguments, but carries the item whose change the collection
    ''' reported, forwarded through ItemUpdated.
    ''' </summary>
    Public Class ProblemChequeListViewItemUpdatedEventArgs
        Inherits EventArgs

        Protected Friend Sub New(ByVal pclviItem As ProblemChequeListViewItem)
            Me.m_pItem = pclviItem
        End Sub


        Private m_pItem As ProblemChequeListViewItem
        Public ReadOnly Property Item() As ProblemChequeListViewItem
            Get
                Return m_pItem
            End Get
        End Property
    End Class

#End Region

#Region "Private Members"

    '===================
    ' Background Bitmaps
    '===================
    Private m_bmpBackBuffer As Bitmap
    ''' <summary>
    ''' Drawing surface over the back buffer bitmap; both are replaced together in BackBufferCreate,
    ''' and DrawControl paints through it on every OnPaint.
    ''' </summary>
    Private m_gCanvas As Graphics

    '======================
    ' Property storage area
    '======================
    Private m_padItemPadding As New Padding(5)
    ''' <summary>
    ''' Thumbnail size passed to GenerateThumbnail; its height also sets every row's height, so
    ''' changing it clears all thumbnails and recomputes scrolling.
    ''' </summary>
    Private m_sImageSize As New Size(90, 45)
    ''' <summary>
    ''' Horizontal pixels between the thumbnail and the text; it plays no part in row height.
    ''' </summary>
    Private m_intImageGap As Integer = 6

    '==============================================
    ' The ProblemChequeListViewItem Collection and Items area
    '==============================================
    Private WithEvents m_pclvicItems As New ProblemChequeListViewItemCollection(Me)
    ''' <summary>
    ''' Currently selected item, or Nothing; drawing compares against it by reference and keyboard
    ''' navigation by its index.
    ''' </summary>
    Private m_pclviSelected As ProblemChequeListViewItem

    '=====================
    ' Image Thumbnail Area
    '=====================
    Private m_tThumbnailThread As Thread
    ''' <summary>
    ''' Starts unsignaled; several Set calls before the worker waits collapse into one wake-up,
    ''' which is enough because the worker drains everything once woken.
    ''' </summary>
    Private m_areThumbnailWaiting As New AutoResetEvent(False)
    ''' <summary>
    ''' Shared by the UI thread and the worker thread, so every access is inside SyncLock on this
    ''' list.
    ''' </summary>
    Private m_lstThumbnailItemQueue As New List(Of ProblemChequeListViewItem)

#End Region

#Region "Events"

    Public Event ItemSelected(ByVal sender As Object, ByVal e As ProblemChequeListViewItemSelectedEventArgs)
    Public Event ItemUpdated(ByVal sender As Object, ByVal e As ProblemChequeListViewItemUpdatedEventArgs)

#End Region

#Region "Public Functions"

    Public Sub New()
        Me.InitializeComponent()

        '=====================================
        ' Initialize the thumbnailing thread
        '=====================================
        m_tThumbnailThread = New Thread(AddressOf ThumbnailThread)
        ' The worker loops until a ThreadAbortException reaches it, waking at least once a second
        ' to check for a signal.
        m_tThumbnailThread.Start()
    End Sub

    ''' <summary>
    ''' Discards the thumbnail of the item at intIndex and requeues the visible rows; an off-screen
    ''' item is not queued here and is found by the worker's whole-collection rescan the next time
    ''' it is woken.
    ''' </summary>
    Public Sub UpdateThumbnail(ByVal intIndex As Integer)
        m_pclvicItems.Item(intIndex).ClearThumbnail()
        ThumbnailEnqueueVisibleItems()
    End Sub

    ''' <summary>
    ''' Rebuilds the queue from scratch so it holds only rows now on screen, in top-to-bottom order,
    ''' dropping entries for rows scrolled away. With no items the last visible index is -1 and the
    ''' loop does not run.
    ''' </summary>
    Private Sub ThumbnailEnqueueVisibleItems()
        SyncLock (m_lstThumbnailItemQueue)
            m_lstThumbnailItemQueue.Clear()

            For intLoop As Integer = GetFirstVisibleIndex() To GetLastVisibleIndex()
                If Not m_pclvicItems.Item(intLoop).ThumbnailValid Then
                    m_lstThumbnailItemQueue.Add(m_pclvicItems.Item(intLoop))
                    ' Signalled only when at least one visible row needs work, so a screen of
                    ' valid thumbnails leaves the worker waiting.
                    m_areThumbnailWaiting.Set()
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Example: with rows 4 to 7 visible and only 5 and 6 lacking thumbnails, the queue holds 5
    ''' then 6; one wake-up builds 5, then 6, then scans the whole collection for any other invalid
    ''' item, and leaves the inner loop when that scan finds none.
    ''' </summary>
    Private Sub ThumbnailThread()
        Try
            Dim pItem As ProblemChequeListViewItem

            Do
                Try
                    ' A timeout returns False and loops back to wait again, so no work is done
                    ' without a signal.
                    If m_areThumbnailWaiting.WaitOne(1000) Then
                        Do
                            pItem = Nothing
                            ' Runs before every item, including the final check that finds
                            ' nothing, so each wake-up costs at least one 20 ms pause.
                            Thread.Sleep(20)

                            '==========================================
                            ' Use SyncLock to protect the Queue access
                            '==========================================
                            SyncLock (m_lstThumbnailItemQueue)
                                ' Queued visible items come before the rescan, and taking index 0
                                ' keeps the top-to-bottom order set by
                                ' ThumbnailEnqueueVisibleItems.
                                If (m_lstThumbnailItemQueue.Count > 0) Then
                                    '==========================================================================
                                    ' If we have an item in the queue then pull the first entry from the queue
                                    '==========================================================================
                                    pItem = m_lstThumbnailItemQueue.Item(0)
                                    m_lstThumbnailItemQueue.RemoveAt(0)
                                Else
                                    '===============================
                                    ' No queued items, try a re-scan
                                    '===============================
                                    For Each pItemLoop As ProblemChequeListViewItem In m_pclvicItems
                                        ' The rescan returns the first invalid item in collection
                                        ' order, visible or not.
                                        If Not pItemLoop.ThumbnailValid Then
                                            pItem = pItemLoop
                                            Exit For
                                        End If
                                    Next
                                End If
                            End SyncLock

                            '========================================================
                            ' This section handles drawing the current thumbnail item
                            '========================================================
                            If pItem Is Nothing Then
                                Exit Do
                            Else
                                ' Runs outside the lock so that image work does not hold up the UI
                                ' thread while it rebuilds the queue.
                                pItem.GenerateThumbnail(m_sImageSize)
                            End If
                        Loop
                    End If
                Catch exThreadAbort As ThreadAbortException
                    ' An abort inside the inner loop ends the thread; any other exception is
                    ' swallowed here, dropping only the current pass so the outer loop goes back
                    ' to waiting.
                    Return
                Catch ex As Exception
                    'Do Nothing
                End Try
            Loop
        Catch exThreadAbort As ThreadAbortException
            ' Reached only for exceptions raised outside the inner Try, which then end the thread
            ' as well.
            Return
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

#End Region

#Region "Properties"

    <DefaultValue(GetType(Padding), "5, 5, 5, 5")> _
    Public Property ItemPadding() As Padding
        Get
            Return m_padItemPadding
        End Get
        Set(ByVal value As Padding)
            ' Padding feeds into row height, so the scroll range is recomputed before repainting.
            m_padItemPadding = value
            Me.UpdateScrollRegion()
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(6)> _
    Public Property ImageGap() As Integer
        Get
            Return m_intImageGap
        End Get
        Set(ByVal value As Integer)
            m_intImageGap = value
            ' Only text placement moves, so a repaint is enough.
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Size), "90,45")> _
    Public Property ImageSize() As Size
        Get
            Return m_sImageSize
        End Get
        Set(ByVal value As Size)
            ' Existing thumbnails were made for the old size; clearing them lets the worker
            ' regenerate each at the new size, and the changed row height needs a new scroll
            ' range.
            m_sImageSize = value

            For Each pItem As ProblemChequeListViewItem In m_pclvicItems
                pItem.ClearThumbnail()
            Next

            Me.UpdateScrollRegion()
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Returns the live collection; its CollectionChanged and item-changed events are handled
    ''' below.
    ''' </summary>
    Public ReadOnly Property Items() As ProblemChequeListViewItemCollection
        Get
            Return m_pclvicItems
        End Get
    End Property

    Public Property SelectedItem() As ProblemChequeListViewItem
        Get
            Return m_pclviSelected
        End Get
        Set(ByVal value As ProblemChequeListViewItem)
            ' Ignored when the value is already selected or not in Items, so reassigning the same
            ' item raises no event.
            If (Not (m_pclviSelected Is value)) And m_pclvicItems.Contains(value) Then
                Dim rectItemBounds As Rectangle
                m_pclviSelected = value

                '=================================================================
                ' Verify the item is visible and adjust the scroll position if not
                '=================================================================
                rectItemBounds = GetItemBounds(m_pclvicItems.IndexOf(m_pclviSelected))

                ' Row bounds are in content coordinates, so subtracting the offset gives the
                ' on-screen position. Example with 61-pixel rows and a 200-pixel client: index 5
                ' spans 305 to 366; at offset 200 it fits, but at offset 0 its bottom is 366 >
                ' 200, so the offset becomes 166.
                If rectItemBounds.Top - sbScroll.Value < 0 Then
                    sbScroll.Value = rectItemBounds.Top
                    ThumbnailEnqueueVisibleItems()
                ElseIf rectItemBounds.Bottom - sbScroll.Value > Me.ClientRectangle.Height Then
                    sbScroll.Value = rectItemBounds.Bottom - Me.ClientRectangle.Height
                    ThumbnailEnqueueVisibleItems()
                End If

                '================================================
                ' Update the listview with the details of the item selected
                '================================================

                RaiseEvent ItemSelected(Me, New ProblemChequeListViewItemSelectedEventArgs(m_pclviSelected))
                ' Refresh repaints at once rather than waiting for the message queue, so the
                ' highlight moves as soon as ItemSelected handlers return.
                Me.Refresh()
            End If
        End Set
    End Property

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' New or removed items change content height, and the signal lets the worker's rescan find
    ''' items with no thumbnail yet, even off screen.
    ''' </summary>
    Private Sub m_pclvicItems_CollectionChanged(ByVal sender As Object) Handles m_pclvicItems.CollectionChanged
        Me.UpdateScrollRegion()
        m_areThumbnailWaiting.Set()
        Me.Invalidate()
    End Sub

    Private Sub m_pclvicItems_ProblemChequeListViewItemChanged(ByVal sender As Object, ByVal e As ProblemChequeListViewItemCollection.ProblemChequeListViewItemChangedEventArgs) Handles m_pclvicItems.ProblemChequeListViewItemChanged
        ' Forwards the change as ItemUpdated and wakes the worker so any item whose thumbnail is
        ' no longer valid gets rebuilt.
        RaiseEvent ItemUpdated(Me, New ProblemChequeListViewItemUpdatedEventArgs(e.ProblemChequeListViewItem))
        m_areThumbnailWaiting.Set()
        Me.Invalidate()
    End Sub

#End Region

#Region "Overrides"

    '=============================
    ' UserControl level overrides
    '=============================
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        '================================================
        ' Go ahead and pre-size the background bitmaps
        ' so they do not create any garbage collection
        '================================================
        Me.BackBufferCreate(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnResize(ByVal e As System.EventArgs)
        ' The buffer is resized to the new client size first; the scroll range follows because
        ' LargeChange is the page height.
        Me.BackBufferCreate(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        MyBase.OnResize(e)

        Me.UpdateScrollRegion()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnPaintBackground(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Do Nothing, stops the control from flashing the background
        '   all of the drawing in the control is done via BackBuffers
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Each paint redraws all visible rows into the back buffer, whatever the clip region, then
        ' copies the whole bitmap to the screen.
        Me.DrawControl(m_gCanvas)
        Me.BackBufferFlip(e.Graphics)
        MyBase.OnPaint(e)
    End Sub

#End Region

#Region "Private Functions - Double Buffer Management"

    ''' <summary>
    ''' The Graphics is disposed before the bitmap it draws on.
    ''' </summary>
    Private Sub BackBufferCreate(ByVal intWidth As Integer, ByVal intHeight As Integer)
        If (m_gCanvas IsNot Nothing) Then m_gCanvas.Dispose()
        If (m_bmpBackBuffer IsNot Nothing) Then m_bmpBackBuffer.Dispose()
        ' A collapsed control, as in a minimized form, still gets a one-pixel buffer.
        m_bmpBackBuffer = New Bitmap(Math.Max(intWidth, 1), Math.Max(intHeight, 1))
        m_gCanvas = Graphics.FromImage(m_bmpBackBuffer)
    End Sub

    Private Sub BackBufferFlip(ByVal gCanvas As Graphics)
        ' Unscaled copy at the origin, so the buffer must match the client size, which OnResize
        ' keeps.
        gCanvas.DrawImageUnscaled(m_bmpBackBuffer, 0, 0)

        'Flush all of the graphics rendering under the gCanvas object
        gCanvas.Flush()
    End Sub

    ''' <summary>
    ''' Clearing the fields as well as disposing keeps the Nothing checks in BackBufferCreate from
    ''' disposing the same objects twice.
    ''' </summary>
    Private Sub BackBufferDestroy()
        If (m_gCanvas IsNot Nothing) Then
            m_gCanvas.Dispose()
            m_gCanvas = Nothing
        End If

        If (m_bmpBackBuffer IsNot Nothing) Then
            m_bmpBackBuffer.Dispose()
            m_bmpBackBuffer = Nothing
        End If
    End Sub

#End Region

#Region "Private Functions - Drawing Help"

    ''' <summary>
    ''' Full row slot in content coordinates, not shifted by scrolling. Row height is padding top
    ''' plus bottom plus image height plus 6, so 5 + 5 + 45 + 6 = 61 with defaults, and index 3
    ''' spans 183 to 244.
    ''' </summary>
    Private Function GetItemBounds(ByVal intIndex As Integer) As Rectangle
        Dim intWidth As Integer
        Dim intHeight As Integer

        intWidth = Me.ClientSize.Width - sbScroll.Width
        intHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6

        Return New Rectangle(0, intIndex * intHeight, intWidth, intHeight)
    End Function

    ''' <summary>
    ''' Padded inner rectangle in screen coordinates. Example with defaults, index 2 and offset 61:
    ''' X 5, Y 2 * 61 + 5 - 61 = 66, height 61 - 10 = 51, width the client width less the scrollbar
    ''' and 10.
    ''' </summary>
    Private Function GetItemDrawingBounds(ByVal intIndex As Integer) As Rectangle
        Dim intWidth As Integer
        Dim intHeight As Integer

        intWidth = Me.ClientSize.Width - sbScroll.Width
        intHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6

        Return New Rectangle(m_padItemPadding.Left, (intIndex * intHeight) + m_padItemPadding.Top - sbScroll.Value, intWidth - m_padItemPadding.Left - m_padItemPadding.Right, intHeight - m_padItemPadding.Top - m_padItemPadding.Bottom)
    End Function

    ''' <summary>
    ''' Count times row height, written as (count - 1) rows plus one; 0 items give 0, and 3 items
    ''' with 61-pixel rows give 183.
    ''' </summary>
    Private Function ContentHeight() As Integer
        Dim intItemHeight As Integer

        If (m_pclvicItems.Count = 0) Then
            ContentHeight = 0
        Else
            intItemHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6
            ContentHeight = ((m_pclvicItems.Count - 1) * intItemHeight) + intItemHeight
        End If
    End Function

    ''' <summary>
    ''' Only Y matters since each row spans the width. Example: Y 70 at offset 0 gives Int(70 / 61)
    ''' = 1, the second item; points below the last row return Nothing.
    ''' </summary>
    Private Function GetItemFromHitPoint(ByVal intXPos As Integer, ByVal intYPos As Integer) As ProblemChequeListViewItem
        Dim intYItem As Integer
        Dim intItemHeight As Integer

        intItemHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6

        intYItem = CInt(Microsoft.VisualBasic.Int((intYPos + sbScroll.Value) / intItemHeight))

        If intYItem >= m_pclvicItems.Count Then
            GetItemFromHitPoint = Nothing
        Else
            GetItemFromHitPoint = m_pclvicItems.Item(intYItem)
        End If
    End Function

    ''' <summary>
    ''' Row under the top edge, e.g. offset 130 with 61-pixel rows gives 2; capped at Count, so an
    ''' empty list gives 0.
    ''' </summary>
    Private Function GetFirstVisibleIndex() As Integer
        Dim intItemHeight As Integer
        intItemHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6

        GetFirstVisibleIndex = CInt(Microsoft.VisualBasic.Int(sbScroll.Value / intItemHeight))
        If GetFirstVisibleIndex > m_pclvicItems.Count Then GetFirstVisibleIndex = m_pclvicItems.Count
    End Function

    ''' <summary>
    ''' Row under the bottom edge, e.g. offset 130 and a 200-pixel height give Int(330 / 61) = 5;
    ''' capped at Count - 1, which is -1 for an empty list, so loops starting at the first index do
    ''' nothing.
    ''' </summary>
    Private Function GetLastVisibleIndex() As Integer
        Dim intItemHeight As Integer
        intItemHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + 6

        GetLastVisibleIndex = CInt(Microsoft.VisualBasic.Int((sbScroll.Value + Me.ClientRectangle.Height) / intItemHeight))
        If GetLastVisibleIndex >= m_pclvicItems.Count Then GetLastVisibleIndex = m_pclvicItems.Count - 1
    End Function

    ''' <summary>
    ''' Visible window in content coordinates, starting at the scroll offset and excluding the
    ''' scrollbar's width.
    ''' </summary>
    Private Function GetContentBoundWindow() As Rectangle
        Return New Rectangle(0, sbScroll.Value, Me.ClientRectangle.Width - sbScroll.Width, Me.ClientRectangle.Height)
    End Function

    Private Sub UpdateScrollRegion()
        ' The scroll value is a pixel offset. A WinForms scrollbar only reaches Maximum -
        ' LargeChange + 1 by user interaction, so LargeChange is set to the page height, which
        ' the border makes negative when the control has no room.
        sbScroll.LargeChange = Math.Max(Me.ClientRectangle.Height, 0)
        ' Arrow clicks move by padding plus image height plus the font height plus 4; with
        ' defaults and a 13-pixel font that is 72 pixels.
        sbScroll.SmallChange = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + Me.Font.Height + 4
        sbScroll.Maximum = Math.Max(Me.ContentHeight, 0)
        ' Maximum is the content height, so the bar is disabled on an empty list.
        sbScroll.Enabled = (sbScroll.Maximum > 0)

        ' Pulls Value back so the page does not run past the content after a resize or a
        ' collection change; skipped when content is shorter than the page and the target would be
        ' negative. Example: content 183 and page 120 allow at most 63.
        If (sbScroll.Value > (sbScroll.Maximum - sbScroll.LargeChange)) And ((sbScroll.Maximum - sbScroll.LargeChange) >= 0) Then
            sbScroll.Value = sbScroll.Maximum - sbScroll.LargeChange
        End If
    End Sub

#End Region

#Region "Scrollbar Events"

    ''' <summary>
    ''' Scroll fires while dragging, and ValueChanged also covers changes made in code; both requeue
    ''' visible rows so thumbnail work follows the view.
    ''' </summary>
    Private Sub sbScroll_Scroll(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles sbScroll.Scroll
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()
    End Sub

    Private Sub sbScroll_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sbScroll.ValueChanged
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnMouseWheel(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim intNewValue As Integer
        ' Subtracting Delta moves down for a backward wheel turn. The upper clamp runs before the
        ' lower one, so content shorter than the page ends at 0.
        intNewValue = sbScroll.Value - e.Delta
        If intNewValue > sbScroll.Maximum - sbScroll.LargeChange Then intNewValue = sbScroll.Maximum - sbScroll.LargeChange
        If intNewValue < 0 Then intNewValue = 0

        sbScroll.Value = intNewValue
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()

        MyBase.OnMouseWheel(e)
    End Sub

#End Region

#Region "Keyboard Events"

    ''' <summary>
    ''' These keys are normally used for focus navigation; returning True delivers them to OnKeyDown
    ''' instead.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As System.Windows.Forms.Keys) As Boolean
        Select Case keyData

            Case Keys.PageUp, Keys.PageDown, _
                 Keys.End, Keys.Home, _
                 Keys.Left, Keys.Right, _
                 Keys.Down, Keys.Up

                Return True
        End Select

        Return MyBase.IsInputKey(keyData)
    End Function

    Protected Overrides Sub OnKeyDown(ByVal e As System.Windows.Forms.KeyEventArgs)
        Dim intItemNewIndex As Integer = -1
        Dim intItemHeight As Integer
        Dim intItemCountHorz As Integer
        Dim intItemCountVert As Integer

        ' The base call comes first so KeyDown handlers can set Handled and suppress navigation.
        MyBase.OnKeyDown(e)

        If (Not (e.Handled) And (m_pclvicItems.Count > 0)) Then
            intItemHeight = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + Me.Font.Height + 4

            ' The list draws one item a row.
            intItemCountHorz = 1
            ' Rows per page from a row height of padding, image, font height plus 4; e.g. 200
            ' pixels high with a 13-pixel font gives Int(200 / 72) = 2, and never less than 1.
            intItemCountVert = CInt(Math.Max(Microsoft.VisualBasic.Int(Me.ClientRectangle.Height / intItemHeight), 1.0!))

            ' With nothing selected, Up and End pick the last item, PageDown picks the item one
            ' page down, and the other keys pick the first.
            If (m_pclviSelected Is Nothing) Then
                With e
                    If .KeyCode = Keys.Up Then
                        ' With nothing selected, Up picks the last item.
                        intItemNewIndex = m_pclvicItems.Count - 1
                    ElseIf .KeyCode = Keys.Down Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.Left Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.Right Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.Home Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.End Then
                        intItemNewIndex = m_pclvicItems.Count - 1
                    ElseIf .KeyCode = Keys.PageUp Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.PageDown Then
                        intItemNewIndex = intItemCountVert * intItemCountHorz
                    End If
                End With
            Else
                ' Moves relative to the current index; with one item per row, Up and Left both
                ' step back one, and Down and Right both step forward one.
                With e
                    If .KeyCode = Keys.Up Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) - intItemCountHorz
                    ElseIf .KeyCode = Keys.Down Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) + intItemCountHorz
                    ElseIf .KeyCode = Keys.Left Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) - 1
                    ElseIf .KeyCode = Keys.Right Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) + 1
                    ElseIf .KeyCode = Keys.Home Then
                        intItemNewIndex = 0
                    ElseIf .KeyCode = Keys.End Then
                        intItemNewIndex = m_pclvicItems.Count - 1
                    ElseIf .KeyCode = Keys.PageUp Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) - (intItemCountHorz * intItemCountVert)
                    ElseIf .KeyCode = Keys.PageDown Then
                        intItemNewIndex = m_pclvicItems.IndexOf(m_pclviSelected) + (intItemCountHorz * intItemCountVert)
                    End If
                End With
            End If

            ' Any negative target leaves the selection as it is, so Up on the first item, or
            ' PageUp less than a page from the top, does nothing; targets past the end clamp to
            ' the last item, and unlisted keys stay at -1.
            If intItemNewIndex > -1 Then
                Me.SelectedItem = m_pclvicItems.Item(Math.Max(Math.Min(intItemNewIndex, m_pclvicItems.Count - 1), 0))
            End If
        End If
    End Sub

#End Region

#Region "Mouse Events"

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim pItem As ProblemChequeListViewItem

        MyBase.OnMouseDown(e)

        ' Only a left press selects; clicks below the last row hit no item and change nothing.
        If (e.Button And System.Windows.Forms.MouseButtons.Left) <> 0 Then
            pItem = GetItemFromHitPoint(e.X, e.Y)
            If Not (pItem Is Nothing) Then Me.SelectedItem = pItem
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Clears the back buffer and paints rows from the first to the last visible index; the three
    ''' state brushes are created for each paint and disposed by Using.
    ''' </summary>
    Private Sub DrawControl(ByVal gCanvas As Graphics)
        Dim intIndex As Integer

        Dim rectContentBoundWindow As Rectangle

        'If we will be executing handling per-item properties like selected and highlighted then we 
        '   will need to iterate through all of the visible items 
        Dim pItem As ProblemChequeListViewItem
        Dim rectItemBoundsBasic As Rectangle
        Dim intFirstIndex As Integer
        Dim intLastIndex As Integer
        Dim rectTextBound As RectangleF
        Dim fltTextInset As Single
        Dim pBrush As Brush

        rectContentBoundWindow = GetContentBoundWindow()

        gCanvas.Clear(Me.BackColor)

        intFirstIndex = GetFirstVisibleIndex()
        intLastIndex = GetLastVisibleIndex()

        Using sbErrors = New SolidBrush(Color.Red),
               sbEverythingElse = New SolidBrush(Color.DarkOrange),
               sbAlreadyResolved = New SolidBrush(Color.Green)

            For intIndex = intFirstIndex To intLastIndex
                pItem = m_pclvicItems.Item(intIndex)
                rectItemBoundsBasic = GetItemDrawingBounds(intIndex)

                ' The selected row gets the system highlight over its padded bounds, and its text
                ' uses the matching highlight text colour.
                If (pItem Is m_pclviSelected) Then
                    gCanvas.FillRectangle(SystemBrushes.Highlight, rectItemBoundsBasic)
                End If

                If pItem.Image IsNot Nothing Then
                    ' Centres the image vertically at its own pixel size; a 45-pixel image in a
                    ' 51-pixel area sits 3 pixels down.
                    gCanvas.DrawImageUnscaled(pItem.Image, rectItemBoundsBasic.X, CInt(rectItemBoundsBasic.Y + ((rectItemBoundsBasic.Height - pItem.Image.Height) / 2)))
                End If

                ' Centres the three text lines; with a 51-pixel area and a 13-pixel font, (51 -
                ' 39) / 2 = 6.
                fltTextInset = CSng((rectItemBoundsBasic.Height - (Me.Font.Height * 3)) / 2)

                Using sfFormat As New StringFormat(StringFormatFlags.NoWrap)
                    sfFormat.Alignment = StringAlignment.Near
                    sfFormat.Trimming = StringTrimming.EllipsisCharacter

                    If pItem Is m_pclviSelected Then
                        pBrush = SystemBrushes.HighlightText
                    Else
                        ' An Exclude or Include resolution shows green; otherwise a data problem
                        ' shows red, and anything else dark orange.
                        If pItem.Entry.Resolution = ProblemChequeResolution.Exclude Then
                            pBrush = sbAlreadyResolved
                        ElseIf pItem.Entry.Resolution = ProblemChequeResolution.Include Then
                            pBrush = sbAlreadyResolved
                        ElseIf pItem.Entry.HasDataProblem Then
                            pBrush = sbErrors
                        Else
                            pBrush = sbEverythingElse
                        End If
                    End If

                    ' Text starts after the thumbnail and the gap, e.g. X 5 + 90 + 6 = 101 with
                    ' defaults; each line is one font height tall, and NoWrap with ellipsis
                    ' trimming cuts long text to fit.
                    rectTextBound = New RectangleF(rectItemBoundsBasic.X + m_sImageSize.Width + m_intImageGap, rectItemBoundsBasic.Y + fltTextInset, rectItemBoundsBasic.Width - m_sImageSize.Width, Me.Font.Height)

                    gCanvas.DrawString(pItem.Entry.Cheque.MicrLine.Trim(), Me.Font, pBrush, rectTextBound, sfFormat)
                    fltTextInset += Me.Font.Height

                    rectTextBound = New RectangleF(rectItemBoundsBasic.X + m_sImageSize.Width + m_intImageGap, rectItemBoundsBasic.Y + fltTextInset, rectItemBoundsBasic.Width - m_sImageSize.Width, Me.Font.Height)

                    gCanvas.DrawString("Problem: " & pItem.Entry.CauseText, Me.Font, pBrush, rectTextBound, sfFormat)
                    fltTextInset += Me.Font.Height

                    rectTextBound = New RectangleF(rectItemBoundsBasic.X + m_sImageSize.Width + m_intImageGap, rectItemBoundsBasic.Y + fltTextInset, rectItemBoundsBasic.Width - m_sImageSize.Width, Me.Font.Height)

                    gCanvas.DrawString("Resolution: " & pItem.Entry.ResolutionText, Me.Font, pBrush, rectTextBound, sfFormat)
                    fltTextInset += Me.Font.Height
                End Using
            Next intIndex
        End Using
    End Sub

End Class
