' Draws a vertically scrolling list with one item per row, each showing a thumbnail on the left
' and its entry's MicrLine text coloured by the entry's state. All row geometry comes from one row
' height, padding top plus bottom plus image height plus image gap, and the scroll bar value is
' divided by it to find the visible rows. Painting goes into an off-screen bitmap that is then
' copied to the screen. A thread started in the constructor builds thumbnails, first for the
' visible items queued on each scroll or selection and then for any other item still lacking one.
' Selection changes by keyboard, left click or the SelectedItem property, which scrolls the item
' into view and raises ItemSelected.
Imports System.ComponentModel

<DefaultEvent("ItemSelected")>
Public Class AifListView

    Private m_padItemPadding As Padding = New Padding(5)
    ''' <summary>
    ''' Thumbnail size handed to GenerateThumbnail on the worker thread; changing it through
    ''' ImageSize clears every item's thumbnail so each can be rebuilt at the new size.
    ''' </summary>
    Private m_sImageSize As Size = New Size(90, 45)
    Private m_intImageGap As Integer = 6
    ''' <summary>
    ''' Declared WithEvents so m_alvicItems_CollectionChanged runs after every add, remove, replace
    ''' or clear.
    ''' </summary>
    Private WithEvents m_alvicItems As AifListViewItemCollection = New AifListViewItemCollection(Me)
    ''' <summary>
    ''' Off-screen bitmap and the Graphics that draws into it; BackBufferCreate replaces both
    ''' together on load and on resize.
    ''' </summary>
    Private m_bmpBackBuffer As Bitmap
    Private m_gCanvas As Graphics
    Private m_alviSelected As AifListViewItem

    Private m_tThumbnailThread As Threading.Thread
    ''' <summary>
    ''' Signalled whenever there may be thumbnail work; it is auto-reset, so one wait consumes one
    ''' signal however many Set calls came before it.
    ''' </summary>
    Private m_areThumbnailWaiting As Threading.AutoResetEvent = New Threading.AutoResetEvent(False)
    ''' <summary>
    ''' Visible items still needing thumbnails, in top-to-bottom order; shared with the worker
    ''' thread and always accessed under SyncLock on itself.
    ''' </summary>
    Private m_lstThumbnailItemQueue As List(Of AifListViewItem) = New List(Of AifListViewItem)

    Public Event ItemSelected(sender As Object, e As AifListViewItemSelectedEventArgs)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' The thread runs ThumbnailThread's endless loop and ends only on a ThreadAbortException.
        m_tThumbnailThread = New Threading.Thread(AddressOf ThumbnailThread)
        m_tThumbnailThread.Start()
    End Sub

    ''' <summary>
    ''' Marks one item's thumbnail invalid and requeues the visible rows, so the worker rebuilds it
    ''' next if it is on screen; an index outside the collection throws from the indexer.
    ''' </summary>
    Public Sub UpdateThumbnail(intIndex As Integer)
        m_alvicItems(intIndex).ClearThumbnail()
        ThumbnailEnqueueVisibleItems()
    End Sub

    ''' <summary>
    ''' Replaces the queue rather than appending to it, so after a scroll the worker drops rows that
    ''' scrolled away and serves the current view first. With no items GetLastVisibleIndex returns
    ''' -1, so the loop adds nothing and signals nothing.
    ''' </summary>
    Private Sub ThumbnailEnqueueVisibleItems()
        SyncLock (m_lstThumbnailItemQueue)
            m_lstThumbnailItemQueue.Clear()

            Dim intFirstIndex As Integer = Me.GetFirstVisibleIndex()
            Dim intLastIndex As Integer = Me.GetLastVisibleIndex()
            For i As Integer = intFirstIndex To intLastIndex
                If (Not m_alvicItems(i).ThumbnailValid) Then
                    m_lstThumbnailItemQueue.Add(m_alvicItems(i))
                    m_areThumbnailWaiting.Set()
                End If
            Next
        End SyncLock
    End Sub

    ''' <summary>
    ''' Waits up to a second for a signal, then takes one item at a time until no item anywhere
    ''' lacks a valid thumbnail. Exceptions other than ThreadAbortException are caught inside the
    ''' loop, so a failing thumbnail does not end the thread.
    ''' </summary>
    Private Sub ThumbnailThread()
        Try
            While True
                Try
                    ' A timeout just loops back to wait again; work is picked up only after a Set.
                    If (m_areThumbnailWaiting.WaitOne(1000)) Then
                        While True
                            Dim item As AifListViewItem = Nothing
                            Threading.Thread.Sleep(20)

                            SyncLock (m_lstThumbnailItemQueue)
                                If (m_lstThumbnailItemQueue.Count > 0) Then
                                    item = m_lstThumbnailItemQueue(0)
                                    m_lstThumbnailItemQueue.RemoveAt(0)
                                Else
                                    ' With the queue empty, falls back to the first item in
                                    ' collection order without a valid thumbnail, so off-screen
                                    ' items are filled in too. The enumerator walks a copy, so the
                                    ' UI thread may change the collection meanwhile.
                                    For Each i As AifListViewItem In m_alvicItems
                                        If (Not i.ThumbnailValid) Then
                                            item = i
                                            Exit For
                                        End If
                                    Next
                                End If
                            End SyncLock

                            ' Nothing left in either the queue or the collection, so control
                            ' returns to the outer wait.
                            If (item Is Nothing) Then
                                Exit While
                            End If

                            ' Runs outside the queue lock, so the UI thread can requeue while a
                            ' thumbnail is being built.
                            item.GenerateThumbnail(m_sImageSize)
                        End While
                    End If
                Catch exThreadAbort As Threading.ThreadAbortException
                    Return
                Catch ex As Exception

                End Try
            End While
        Catch exThreadAbort As Threading.ThreadAbortException
            Return
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Row height depends on padding, gap and image size, so each of these setters recomputes the
    ''' scroll range and repaints.
    ''' </summary>
    <DefaultValue(GetType(System.Windows.Forms.Padding), "5, 5, 5, 5")>
    Public Property ItemPadding As Padding
        Get
            Return Me.m_padItemPadding
        End Get
        Set(value As Padding)
            Me.m_padItemPadding = value
            Me.UpdateScrollRegion()
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(6)>
    Public Property ImageGap As Integer
        Get
            Return Me.m_intImageGap
        End Get
        Set(value As Integer)
            Me.m_intImageGap = value
            Me.UpdateScrollRegion()
            Me.Invalidate()
        End Set
    End Property

    <DefaultValue(GetType(Size), "90,45")>
    Public Property ImageSize As Size
        Get
            Return Me.m_sImageSize
        End Get
        Set(value As Size)
            Me.m_sImageSize = value

            ' Clear thumbnails for all items
            For Each i As AifListViewItem In m_alvicItems
                ' Existing thumbnails were built at the previous size, so each is marked for
                ' regeneration.
                i.ClearThumbnail()
            Next

            Me.UpdateScrollRegion()
            Me.Invalidate()
        End Set
    End Property

    Public ReadOnly Property Items As AifListViewItemCollection
        Get
            Return m_alvicItems
        End Get
    End Property

    Public Property SelectedItem As AifListViewItem
        Get
            Return m_alviSelected
        End Get
        Set(value As AifListViewItem)
            ' Only a different item that is in the collection is accepted; assigning the current
            ' item, or one not in the list, changes nothing and raises no event.
            If (Not m_alviSelected Is value And m_alvicItems.Contains(value)) Then
                ' Set the value
                m_alviSelected = value

                ' Autoscroll if needed
                Dim recItemBounds As System.Drawing.Rectangle = GetItemBounds(m_alvicItems.IndexOf(m_alviSelected))
                ' Item bounds are in unscrolled content coordinates, so subtracting the scroll
                ' value gives the position in the window. With 61-pixel rows and a 200-pixel
                ' window at scroll 0, item 4 spans 244 to 305, below the window, so the value
                ' becomes 305 - 200 = 105.
                If (recItemBounds.Top - sbScroll.Value) < 0 Then
                    sbScroll.Value = recItemBounds.Top
                    ThumbnailEnqueueVisibleItems()
                ElseIf (recItemBounds.Bottom - sbScroll.Value > Me.ClientRectangle.Height) Then
                    sbScroll.Value = recItemBounds.Bottom - Me.ClientRectangle.Height
                    ThumbnailEnqueueVisibleItems()
                End If

                ' Raise the selected event
                RaiseEvent ItemSelected(Me, New AifListViewItemSelectedEventArgs(m_alviSelected))

                ' Update
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Recomputes the scroll range and wakes the worker, whose fallback scan then finds any added
    ''' items lacking thumbnails.
    ''' </summary>
    Private Sub m_alvicItems_CollectionChanged(sender As Object) Handles m_alvicItems.CollectionChanged
        UpdateScrollRegion()
        m_areThumbnailWaiting.Set()
        Me.Invalidate()
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        ' The back buffer must exist before the first OnPaint, which draws into m_gCanvas.
        BackBufferCreate(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        ' Rebuilt at the new client size so the copy to the screen covers the whole control.
        BackBufferCreate(Me.ClientRectangle.Width, Me.ClientRectangle.Height)
        MyBase.OnResize(e)
        UpdateScrollRegion()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' DrawControl clears the buffer with BackColor itself, so the default erase would only add a
    ''' flash before OnPaint.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(e As PaintEventArgs)
        ' Prevent default processing
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The whole control is drawn into the back buffer and copied in one call, so partial
        ' drawing never shows on screen.
        DrawControl(m_gCanvas)
        BackBufferFlip(e.Graphics)
        MyBase.OnPaint(e)
    End Sub

    ''' <summary>
    ''' Disposes the previous Graphics and bitmap before replacing them.
    ''' </summary>
    Private Sub BackBufferCreate(intWidth As Integer, intHeight As Integer)
        If (Not m_gCanvas Is Nothing) Then
            m_gCanvas.Dispose()
        End If

        If (Not m_bmpBackBuffer Is Nothing) Then
            m_bmpBackBuffer.Dispose()
        End If

        ' A collapsed control still gets a one-pixel buffer, since a Bitmap can't be empty.
        m_bmpBackBuffer = New Bitmap(Math.Max(intWidth, 1), Math.Max(intHeight, 1))
        m_gCanvas = Graphics.FromImage(m_bmpBackBuffer)
    End Sub

    Private Sub BackBufferFlip(gCanvas As Graphics)
        gCanvas.DrawImageUnscaled(m_bmpBackBuffer, 0, 0)
        gCanvas.Flush()
    End Sub

    ''' <summary>
    ''' Each field is set to Nothing after disposal, so a second call does nothing.
    ''' </summary>
    Private Sub BackBufferDestroy()
        If (Not m_gCanvas Is Nothing) Then
            m_gCanvas.Dispose()
            m_gCanvas = Nothing
        End If

        If (Not m_bmpBackBuffer Is Nothing) Then
            m_bmpBackBuffer.Dispose()
            m_bmpBackBuffer = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Row rectangle in content coordinates, ignoring scroll and padding: the full width less the
    ''' scroll bar, and with defaults 5 + 5 + 45 + 6 = 61 pixels tall, so item 3 starts at y 183.
    ''' </summary>
    Private Function GetItemBounds(intIndex As Integer) As System.Drawing.Rectangle
        Dim intWidth As Integer = Me.ClientSize.Width - sbScroll.Width
        Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap

        Return New System.Drawing.Rectangle(0, intIndex * intHeight, intWidth, intHeight)
    End Function

    ''' <summary>
    ''' The same row shifted into window coordinates by the scroll value and inset by the left, top
    ''' and right padding; the height keeps the image height plus the gap. With defaults at scroll
    ''' 100, item 2 gets y = 122 + 5 - 100 = 27 and height 51.
    ''' </summary>
    Private Function GetItemDrawingBounds(intIndex As Integer) As System.Drawing.Rectangle
        Dim intWidth As Integer = Me.ClientSize.Width - sbScroll.Width
        Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap

        Return New System.Drawing.Rectangle(m_padItemPadding.Left, intIndex * intHeight + m_padItemPadding.Top - sbScroll.Value, intWidth - m_padItemPadding.Left - m_padItemPadding.Right, intHeight - m_padItemPadding.Top - m_padItemPadding.Bottom)
    End Function

    ''' <summary>
    ''' Total scrollable height, which is the item count times the row height; 3 items with 61-pixel
    ''' rows give 183.
    ''' </summary>
    Private Function ContentHeight() As Integer
        If (m_alvicItems.Count = 0) Then
            Return 0
        Else
            Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap
            Return ((m_alvicItems.Count - 1) * intHeight) + intHeight
        End If
    End Function

    ''' <summary>
    ''' Maps a window point to an item by row alone, ignoring x; y 100 at scroll 0 with 61-pixel
    ''' rows gives Int(1.64) = 1. Points below the last row return Nothing.
    ''' </summary>
    Private Function GetItemFromHitPoint(intXPos As Integer, intYPos As Integer) As AifListViewItem
        Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap
        Dim intItemIndex As Integer = Int((intYPos + sbScroll.Value) / intHeight)

        If (intItemIndex >= m_alvicItems.Count) Then
            Return Nothing
        Else
            Return m_alvicItems(intItemIndex)
        End If
    End Function

    ''' <summary>
    ''' Clamped to Count rather than Count - 1, so when the scroll value lies past the last row, a
    ''' loop from this index to GetLastVisibleIndex runs no times.
    ''' </summary>
    Private Function GetFirstVisibleIndex() As Integer
        Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap

        Dim intIndex As Integer = Int(sbScroll.Value / intHeight)
        If (intIndex > m_alvicItems.Count) Then
            intIndex = m_alvicItems.Count
        End If

        Return intIndex
    End Function

    ''' <summary>
    ''' Includes the row that is only partly shown at the bottom: scroll 0 and a 200-pixel window
    ''' with 61-pixel rows give Int(3.28) = 3. The clamp to Count - 1 gives -1 for an empty list.
    ''' </summary>
    Private Function GetLastVisibleIndex() As Integer
        Dim intHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + m_intImageGap
        Dim intIndex As Integer = Int((sbScroll.Value + Me.ClientRectangle.Height) / intHeight)

        If (intIndex >= m_alvicItems.Count) Then
            intIndex = m_alvicItems.Count - 1
        End If

        Return intIndex
    End Function

    Private Function GetContentBoundWindow() As System.Drawing.Rectangle
        Return New System.Drawing.Rectangle(0, sbScroll.Value, Me.ClientRectangle.Width - sbScroll.Width, Me.ClientRectangle.Height)
    End Function

    ''' <summary>
    ''' LargeChange is one window height, so the furthest reachable value is Maximum - LargeChange.
    ''' The value is pulled back to that when content shrinks or the window grows, but only while
    ''' the content is taller than the window. Maximum is 0 with no items, which disables the bar.
    ''' </summary>
    Private Sub UpdateScrollRegion()
        sbScroll.LargeChange = Me.ClientRectangle.Height
        sbScroll.SmallChange = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + Me.Font.Height + 4
        sbScroll.Maximum = Math.Max(ContentHeight(), 0)
        sbScroll.Enabled = (sbScroll.Maximum > 0)
        If (sbScroll.Value > (sbScroll.Maximum - sbScroll.LargeChange)) And ((sbScroll.Maximum - sbScroll.LargeChange) >= 0) Then
            sbScroll.Value = (sbScroll.Maximum - sbScroll.LargeChange)
        End If
    End Sub

    ''' <summary>
    ''' Both user scrolling and any programmatic value change requeue the newly visible rows and
    ''' repaint.
    ''' </summary>
    Private Sub sbScroll_Scroll(sender As Object, e As ScrollEventArgs) Handles sbScroll.Scroll
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()
    End Sub

    Private Sub sbScroll_ValueChanged(sender As Object, e As EventArgs) Handles sbScroll.ValueChanged
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Scrolls one pixel per wheel unit, so a standard 120-unit notch moves 120 pixels, then clamps
    ''' to the range 0 to Maximum - LargeChange. The lower clamp runs second, so content shorter
    ''' than the window stays at 0.
    ''' </summary>
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
        Dim intNewValue As Integer = sbScroll.Value - e.Delta

        ' Keep in bounds
        If (intNewValue > (sbScroll.Maximum - sbScroll.LargeChange)) Then
            intNewValue = sbScroll.Maximum - sbScroll.LargeChange
        End If

        If (intNewValue < 0) Then
            intNewValue = 0
        End If

        ' Assign
        sbScroll.Value = intNewValue
        ThumbnailEnqueueVisibleItems()
        Me.Invalidate()

        MyBase.OnMouseWheel(e)
    End Sub

    ''' <summary>
    ''' Marks the navigation keys as input keys so they reach OnKeyDown instead of moving focus to
    ''' another control.
    ''' </summary>
    Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
        Select Case keyData
            Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Home, Keys.End, Keys.PageUp, Keys.PageDown
                Return True
        End Select

        Return MyBase.IsInputKey(keyData)
    End Function

    ''' <summary>
    ''' Keys left unhandled by KeyDown handlers move the selection: a target index is computed, with
    ''' -1 meaning no move, and then clamped to the list.
    ''' </summary>
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
        Dim intNewSelectedIndex As Integer = -1

        MyBase.OnKeyDown(e)

        If (Not e.Handled And m_alvicItems.Count > 0) Then
            ' Page size uses this estimated row height of padding plus image height plus font
            ' height plus 4. With a 13-pixel font that is 72, and a 200-pixel window gives
            ' Int(2.78) = 2 rows, never fewer than 1.
            Dim intItemHeight As Integer = m_padItemPadding.Top + m_padItemPadding.Bottom + m_sImageSize.Height + Me.Font.Height + 4
            ' The list draws one item a row.
            Dim intItemsPerRow As Integer = 1
            Dim intVisibleRows As Integer = Math.Max(Int((Me.ClientRectangle.Height) / intItemHeight), 1)

            ' With no selection, Down, Left, Right, Home and PageUp select the first item and Up
            ' and End the last.
            If (m_alviSelected Is Nothing) Then
                If (e.KeyCode = Keys.Up) Then
                    intNewSelectedIndex = m_alvicItems.Count - 1
                ElseIf (e.KeyCode = Keys.Down) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.Left) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.Right) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.Home) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.End) Then
                    intNewSelectedIndex = m_alvicItems.Count - 1
                ElseIf (e.KeyCode = Keys.PageUp) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.PageDown) Then
                    ' With no selection, PageDown jumps one page down from the top; the index is
                    ' clamped to the last item below.
                    intNewSelectedIndex = intVisibleRows * intItemsPerRow
                End If
            Else
                If (e.KeyCode = Keys.Up) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) - intItemsPerRow
                ElseIf (e.KeyCode = Keys.Down) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) + intItemsPerRow
                ElseIf (e.KeyCode = Keys.Left) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) - 1
                ElseIf (e.KeyCode = Keys.Right) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) + 1
                ElseIf (e.KeyCode = Keys.Home) Then
                    intNewSelectedIndex = 0
                ElseIf (e.KeyCode = Keys.End) Then
                    intNewSelectedIndex = m_alvicItems.Count - 1
                ElseIf (e.KeyCode = Keys.PageUp) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) - (intItemsPerRow * intVisibleRows)
                ElseIf (e.KeyCode = Keys.PageDown) Then
                    intNewSelectedIndex = m_alvicItems.IndexOf(m_alviSelected) + (intItemsPerRow * intVisibleRows)
                End If
            End If

            ' Exactly -1 counts as no move, so Up on the first item does nothing. Lower values
            ' from PageUp are clamped to 0 and higher ones to the last item. Reassigning the
            ' current item is ignored by SelectedItem.
            If (intNewSelectedIndex > -1) Then
                Me.SelectedItem = m_alvicItems(Math.Max(Math.Min(intNewSelectedIndex, m_alvicItems.Count - 1), 0))
            End If
        End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        MyBase.OnMouseDown(e)

        ' Only the left button selects, and a click below the last row hits no item and keeps the
        ' current selection.
        If ((e.Button And Windows.Forms.MouseButtons.Left) <> 0) Then
            Dim item As AifListViewItem = GetItemFromHitPoint(e.X, e.Y)
            If (Not item Is Nothing) Then
                Me.SelectedItem = item
            End If
        End If
    End Sub

    ''' <summary>
    ''' Draws only the visible rows; for an empty list the index range is empty and only the
    ''' background is drawn.
    ''' </summary>
    Private Sub DrawControl(gCanvas As Graphics)
        Dim recWindowContentBound As System.Drawing.Rectangle = GetContentBoundWindow()

        gCanvas.Clear(Me.BackColor)
        For i As Integer = GetFirstVisibleIndex() To GetLastVisibleIndex()
            Dim item As AifListViewItem = m_alvicItems(i)
            Dim recItemBounds As System.Drawing.Rectangle = GetItemDrawingBounds(i)

            ' Draw the highlight
            If (Object.ReferenceEquals(item, m_alviSelected)) Then
                gCanvas.FillRectangle(SystemBrushes.Highlight, recItemBounds)
            End If

            ' Draw the "thumbnail"
            If (Not item.Image Is Nothing) Then
                ' Centres the image vertically in the row: a 45-pixel image in a 51-pixel row is
                ' placed 3 pixels down.
                gCanvas.DrawImageUnscaled(item.Image, recItemBounds.X, recItemBounds.Y + (recItemBounds.Height - item.Image.Height) / 2)
            End If

            Using sfMicr As StringFormat = New StringFormat(StringFormatFlags.LineLimit), solidBrush As SolidBrush = New SolidBrush(Me.ForeColor)
                sfMicr.Alignment = StringAlignment.Near
                sfMicr.LineAlignment = StringAlignment.Center
                sfMicr.Trimming = StringTrimming.EllipsisCharacter

                ' Text starts to the right of the thumbnail slot plus the gap, whether or not the
                ' item has an image.
                Dim sfRec As RectangleF = New RectangleF(recItemBounds.X + m_sImageSize.Width + m_intImageGap, recItemBounds.Y, recItemBounds.Width - m_sImageSize.Width, recItemBounds.Height)
                ' Colour precedence: selected text uses the highlight text colour. Otherwise a
                ' repaired entry is dark orange, and an entry with '?' in its MicrLine, an empty
                ' Account, BSB or AuxDom, or a non-positive Amount is red. Anything else uses
                ' ForeColor.
                If (Object.ReferenceEquals(item, m_alviSelected)) Then
                    gCanvas.DrawString(item.Entry.MicrLine.Trim(), Me.Font, SystemBrushes.HighlightText, sfRec, sfMicr)
                ElseIf (item.Entry.MicrRepaired) Then
                    gCanvas.DrawString(item.Entry.MicrLine.Trim(), Me.Font, Brushes.DarkOrange, sfRec, sfMicr)
                ElseIf (item.Entry.MicrLine.Contains("?") Or String.IsNullOrEmpty(item.Entry.Account) Or _
                        String.IsNullOrEmpty(item.Entry.BSB) Or String.IsNullOrEmpty(item.Entry.AuxDom) Or item.Entry.Amount <= 0) Then
                    gCanvas.DrawString(item.Entry.MicrLine.Trim(), Me.Font, Brushes.Red, sfRec, sfMicr)
                Else
                    gCanvas.DrawString(item.Entry.MicrLine.Trim(), Me.Font, solidBrush, sfRec, sfMicr)
                End If
            End Using
        Next
    End Sub

    ''' <summary>
    ''' Carries the newly selected item; its constructor is Protected Friend, so the list view
    ''' creates it when raising ItemSelected.
    ''' </summary>
    Public Class AifListViewItemSelectedEventArgs
        Inherits EventArgs

        Private m_alviItem As AifListViewItem

        Public ReadOnly Property Item As AifListViewItem
            Get
                Return m_alviItem
            End Get
        End Property

        Protected Friend Sub New(alviItem As AifListViewItem)
            m_alviItem = alviItem
        End Sub
    End Class
End Class
