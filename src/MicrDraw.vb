' Builds filled outlines for the digits 0 to 9 and the symbols / U T - . on a grid of 9 by 11
' units, and can render any of them into a bitmap. GetCharacterBitmap asks CreateCharacter for a
' GraphicsPath and fills it under a scale transform that stretches the grid to the bitmap size.
' CreateCharacter replays a fixed list of pen moves for each character through the nested
' PathDrawer. PathDrawer keeps a current point that each LineTo, ArcTo or ArcToInv starts from and
' then advances to the segment's end. Each figure must open with SetPoint, which also closes the
' figure before it, so the order of calls is the shape.
Imports System.Drawing.Drawing2D

''' <summary>
''' Provides methods to render images of MICR characters which otherwise
''' are unavailable. At the moment only the following characters are supported
''' 
''' 0 1 2 3 4 5 6 7 8 9 - U T / .
''' </summary>
Public Class MicrDraw
    ''' <summary>
    ''' Gets bitmap of the requested character
    ''' </summary>
    ''' <param name="chrCharacter">Character to draw</param>
    ''' <param name="intWidth">Width of the output image</param>
    ''' <param name="intHeight">Height of the output image</param>
    ''' <param name="cBackground">Background color</param>
    ''' <param name="cForeground">Foreground color</param>
    ''' <returns>A bitmap with the character</returns>
    Public Shared Function GetCharacterBitmap(chrCharacter As Char, intWidth As Integer, intHeight As Integer, cBackground As Color, cForeground As Color) As Bitmap
        ' The caller owns the returned bitmap and must dispose it; only the Graphics and the path
        ' are disposed here. A width or height of zero or less makes the Bitmap constructor throw
        ' before anything is drawn.
        Dim bmp As New Bitmap(intWidth, intHeight, Imaging.PixelFormat.Format24bppRgb)
        Using g = Graphics.FromImage(bmp)
            g.CompositingQuality = CompositingQuality.HighQuality
            ' Anti-aliasing blends the edges of the filled outline, most visibly on the
            ' quarter-circle corners, so edge pixels mix the two colors instead of snapping to
            ' one.
            g.SmoothingMode = SmoothingMode.HighQuality
            g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

            ' Clearing first means every pixel the glyph does not cover shows cBackground,
            ' including the whole bitmap for a character that yields an empty path.
            g.Clear(cBackground)
            Using sb As New SolidBrush(cForeground)
                ' Starting from the identity transform means the scale below is the only transform
                ' in force, so glyph units map straight to pixels.
                g.ResetTransform()
                ' Glyph outlines lie within x 1 to 8 and y 1 to 10, so the grid is nine units
                ' across and eleven down, a unit of margin on every side: one unit becomes
                ' intWidth/9 pixels across and intHeight/11 pixels down. For a 90x220 bitmap
                ' the point (3, 1) lands at (30, 20). The two axes scale separately, so a
                ' bitmap of another shape stretches the glyph.
                g.ScaleTransform(intWidth / 9.0F, intHeight / 11.0F)
                ' CreateCharacter builds a new path on each call, so disposing it here after the
                ' fill cannot affect later calls.
                Using gpPath As GraphicsPath = CreateCharacter(chrCharacter)
                    g.FillPath(sb, gpPath)
                End Using
            End Using
            ' Flush pushes any pending drawing into the bitmap before the Graphics is disposed and
            ' the bitmap is handed back.
            g.Flush()
        End Using
        Return bmp
    End Function

    ''' <summary>
    ''' Nested class to draw shapes
    ''' </summary>
    Private Class PathDrawer
        ''' <summary>
        ''' Holds the outline as it is built. GetPath hands out this same instance rather than a
        ''' copy.
        ''' </summary>
        Private m_gpPath As New GraphicsPath
        ''' <summary>
        ''' Current pen position. Each segment starts here, and each segment method moves it to its
        ''' own end point.
        ''' </summary>
        Private m_sngCurrX, m_sngCurrY As Single


        ''' <summary>
        ''' Moves the pen without adding a point. The new figure only begins when the next LineTo or
        ''' ArcTo adds its first segment.
        ''' </summary>
        Public Sub SetPoint(sngX As Single, sngY As Single)
            m_sngCurrX = sngX
            m_sngCurrY = sngY
            ' The first SetPoint has nothing to close. Later calls close the figure in progress;
            ' otherwise the next AddLine or AddArc would join it to the new start with a
            ' connecting line, merging separate loops into one outline.
            If m_gpPath.PointCount > 0 Then
                m_gpPath.CloseFigure()
            End If
        End Sub

        ''' <summary>
        ''' Adds a straight edge from the current point. Consecutive edges share end points, so the
        ''' figure stays continuous.
        ''' </summary>
        Public Sub LineTo(sngX As Single, sngY As Single)
            m_gpPath.AddLine(m_sngCurrX, m_sngCurrY, sngX, sngY)
            m_sngCurrX = sngX
            m_sngCurrY = sngY
        End Sub

        ''' <summary>
        ''' Adds a quarter-ellipse that turns clockwise on screen, where y grows downward. On
        ''' outlines traced clockwise, such as the outer edge of "0", this makes a convex rounded
        ''' corner.
        ''' </summary>
        Public Sub ArcTo(sngX As Single, sngY As Single)
            AddArc(m_sngCurrX, m_sngCurrY, sngX, sngY, False)
            m_sngCurrX = sngX
            m_sngCurrY = sngY
        End Sub

        ''' <summary>
        ''' Same as ArcTo, but the arc sweeps anticlockwise around the opposite corner. On a
        ''' clockwise outline this makes a concave notch, as where the stem of "1" meets its foot.
        ''' </summary>
        Public Sub ArcToInv(sngX As Single, sngY As Single)
            AddArc(m_sngCurrX, m_sngCurrY, sngX, sngY, True)
            m_sngCurrX = sngX
            m_sngCurrY = sngY
        End Sub

        ''' <summary>
        ''' Starts a new, empty path. The current point is not reset, and a path already returned by
        ''' GetPath stays with whoever holds it.
        ''' </summary>
        Public Sub Clear()
            m_gpPath = New GraphicsPath
        End Sub

        ''' <summary>
        ''' Returns the live path, not a copy. In this file the caller disposes it once the fill is
        ''' done.
        ''' </summary>
        Public Function GetPath() As GraphicsPath
            Return m_gpPath
        End Function

        ''' <summary>
        ''' Fits a quarter of an ellipse whose radii are the horizontal and vertical distances
        ''' between the two points. The ellipse's center is one of the other two corners of the box
        ''' spanned by the points. Start and end should differ on both axes; a zero difference gives
        ''' a rectangle with no width or height.
        ''' </summary>
        Private Sub AddArc(sngXStart As Single, sngYStart As Single, sngXEnd As Single, sngYEnd As Single, blnInvert As Boolean)
            Dim sngDiffX As Single, sngDiffY As Single
            Dim rc As RectangleF
            ' These distances are the two radii. The bounding rectangle passed to AddArc is twice
            ' each one.
            sngDiffX = Math.Abs(sngXStart - sngXEnd)
            sngDiffY = Math.Abs(sngYStart - sngYEnd)

            ' In the inverted branches the sweep is -90, anticlockwise on screen, and the center
            ' lies at the corner opposite the one used in the matching non-inverted branch.
            If blnInvert Then
                If sngXStart < sngXEnd Then
                    If sngYStart < sngYEnd Then
                        ' Example from "1": (6, 5.5) to (6.5, 6) gives a rectangle at (6, 5) of
                        ' size 1 by 1 with center (6.5, 5.5). Starting at 180 degrees puts the arc
                        ' at (6, 5.5), and sweeping -90 ends it at the bottom point (6.5, 6).
                        rc = New RectangleF(sngXStart, sngYStart - sngDiffY, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 180, -90)
                    Else
                        ' The center is (start x, end y). The arc starts at 90 degrees, the bottom
                        ' point, which is the start, and ends at 0 degrees, the right point, which
                        ' is the end.
                        rc = New RectangleF(sngXStart - sngDiffX, sngYStart - sngDiffY * 2, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 90, -90)
                    End If
                Else
                    If sngYStart < sngYEnd Then
                        ' The center is (start x, end y). The arc runs from the top point at 270
                        ' degrees back to the left point at 180 degrees.
                        rc = New RectangleF(sngXStart - sngDiffX, sngYStart, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 270, -90)
                    Else
                        ' The center is (end x, start y). The arc runs from the right point at 0
                        ' degrees back to the top point at 270 degrees.
                        rc = New RectangleF(sngXStart - sngDiffX * 2, sngYStart - sngDiffY, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 0, -90)
                    End If
                End If
            Else
                ' In the non-inverted branches the sweep is +90, clockwise on screen. Each
                ' rectangle places the start at the chosen start angle and the end 90 degrees
                ' further on.
                If sngXStart < sngXEnd Then
                    If sngYStart < sngYEnd Then
                        ' Example from "0": (6, 1) to (8, 3) gives radii 2 and 2 and a rectangle
                        ' at (4, 1) of size 4 by 4 with center (6, 3). At 270 degrees the arc is
                        ' at its top point (6, 1), and after +90 it reaches the right point (8,
                        ' 3).
                        rc = New RectangleF(sngXStart - sngDiffX, sngYStart, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 270, 90)
                    Else
                        ' The center is (end x, start y). The arc runs from the left point at 180
                        ' degrees up to the top point at 270 degrees.
                        rc = New RectangleF(sngXStart, sngYStart - sngDiffY, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 180, 90)
                    End If
                Else
                    If sngYStart < sngYEnd Then
                        ' The center is (end x, start y). For "0", (8, 8) to (6, 10) turns around
                        ' (6, 8), from the right point down to the bottom point.
                        rc = New RectangleF(sngXStart - sngDiffX * 2, sngYStart - sngDiffY, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 0, 90)
                    Else
                        ' The center is (start x, end y). The arc runs from the bottom point at 90
                        ' degrees to the left point at 180 degrees.
                        rc = New RectangleF(sngXStart - sngDiffX, sngYStart - sngDiffY * 2, sngDiffX * 2, sngDiffY * 2)
                        m_gpPath.AddArc(rc, 90, 90)
                    End If
                End If
            End If
        End Sub

    End Class


    ' 9x11
    Public Shared Function CreateCharacter(chrCharacter As Char) As GraphicsPath
        ' A new PathDrawer, and with it a new GraphicsPath, is made per call, so no outline
        ' carries over between characters.
        Dim pdPath As New PathDrawer

        ' Matching is exact and case-sensitive. A character with no Case, such as a lowercase "u",
        ' adds nothing and yields an empty path, which renders as background only.
        Select Case chrCharacter
            ' The outer ring is traced first and the inner ring second, in the same clockwise
            ' direction. The path's default alternate fill mode is what leaves the inner area
            ' empty, so the two rings draw as a hollow frame one unit thick.
            Case "0"c
                pdPath.SetPoint(3, 1)
                pdPath.LineTo(6, 1)
                pdPath.ArcTo(8, 3)
                pdPath.LineTo(8, 8)
                pdPath.ArcTo(6, 10)
                pdPath.LineTo(3, 10)
                pdPath.ArcTo(1, 8)
                pdPath.LineTo(1, 3)
                pdPath.ArcTo(3, 1)

                ' This SetPoint closes the outer ring, so the inner ring becomes a separate figure
                ' rather than a continuation of the outer one.
                pdPath.SetPoint(3, 2)
                pdPath.LineTo(6, 2)
                pdPath.ArcTo(7, 3)
                pdPath.LineTo(7, 8)
                pdPath.ArcTo(6, 9)
                pdPath.LineTo(3, 9)
                pdPath.ArcTo(2, 8)
                pdPath.LineTo(2, 3)
                pdPath.ArcTo(3, 2)


            ' One closed outline: a narrow stem from x 5 to 6 that widens into a foot from x 4 to
            ' 8. The ArcToInv calls cut the concave corners where the stem meets the foot and
            ' where the flag meets the stem.
            Case "1"c
                pdPath.SetPoint(4.5, 1)
                pdPath.LineTo(5.5, 1)
                pdPath.ArcTo(6, 1.5)
                pdPath.LineTo(6, 5.5)
                pdPath.ArcToInv(6.5, 6)
                pdPath.LineTo(7.5, 6)
                pdPath.ArcTo(8, 6.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(4.5, 10)
                pdPath.ArcTo(4, 9.5)
                pdPath.LineTo(4, 6.5)
                pdPath.ArcTo(4.5, 6)
                pdPath.ArcToInv(5, 5.5)
                pdPath.LineTo(5, 3)
                pdPath.ArcToInv(4.5, 2.5)
                pdPath.ArcTo(4, 2)
                pdPath.LineTo(4, 1.5)
                pdPath.ArcTo(4.5, 1)

            ' One outline with no holes. Two concave notches at (7, 4.5)–(6.5, 2) and (5,
            ' 6.5)–(5.5, 9) carve out the openings on either side of the middle.
            Case "2"c
                pdPath.SetPoint(4.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.LineTo(8, 5.5)
                pdPath.ArcTo(7.5, 6)
                pdPath.LineTo(5.5, 6)
                pdPath.ArcToInv(5, 6.5)
                pdPath.LineTo(5, 8.5)
                pdPath.ArcToInv(5.5, 9)
                pdPath.LineTo(7.5, 9)
                pdPath.ArcTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(4.5, 10)
                pdPath.ArcTo(4, 9.5)
                pdPath.LineTo(4, 5.5)
                pdPath.ArcTo(4.5, 5)
                pdPath.LineTo(6.5, 5)
                pdPath.ArcToInv(7, 4.5)
                pdPath.LineTo(7, 2.5)
                pdPath.ArcToInv(6.5, 2)
                pdPath.LineTo(4.5, 2)
                pdPath.ArcTo(4, 1.5)
                pdPath.ArcTo(4.5, 1)


            ' The two short ArcTo pairs at x 3 make rounded tips on the three arms. The ArcToInv
            ' steps make the inside corners where the arms meet the right-hand upright.
            Case "3"c
                pdPath.SetPoint(3.5, 1)
                pdPath.LineTo(6.5, 1)
                pdPath.ArcTo(7, 1.5)
                pdPath.LineTo(7, 5)
                pdPath.ArcToInv(7.5, 5.5)
                pdPath.ArcTo(8, 6)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(3.5, 10)
                pdPath.ArcTo(3, 9.5)
                pdPath.ArcTo(3.5, 9)
                pdPath.LineTo(5.5, 9)
                pdPath.ArcToInv(6, 8.5)
                pdPath.LineTo(6, 6.5)
                pdPath.ArcToInv(5.5, 6)
                pdPath.LineTo(3.5, 6)
                pdPath.ArcTo(3, 5.5)
                pdPath.ArcTo(3.5, 5)
                pdPath.LineTo(5.5, 5)
                pdPath.ArcToInv(6, 4.5)
                pdPath.LineTo(6, 2.5)
                pdPath.ArcToInv(5.5, 2)
                pdPath.LineTo(3.5, 2)
                pdPath.ArcTo(3, 1.5)
                pdPath.ArcTo(3.5, 1)

            ' A single outline: the left stroke runs down to y 8, joins a bar along the bottom,
            ' and then the right stroke from x 6 to 8 rises to y 6.
            Case "4"c
                pdPath.SetPoint(2.5, 1)
                pdPath.LineTo(3.5, 1)
                pdPath.ArcTo(4, 1.5)
                pdPath.LineTo(4, 6.5)
                pdPath.ArcToInv(4.5, 7)
                pdPath.LineTo(5.5, 7)
                pdPath.ArcToInv(6, 6.5)
                pdPath.ArcTo(6.5, 6)
                pdPath.LineTo(7.5, 6)
                pdPath.ArcTo(8, 6.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(6.5, 10)
                pdPath.ArcTo(6, 9.5)
                pdPath.LineTo(6, 8.5)
                pdPath.ArcToInv(5.5, 8)
                pdPath.LineTo(2.5, 8)
                pdPath.ArcTo(2, 7.5)
                pdPath.LineTo(2, 1.5)
                pdPath.ArcTo(2.5, 1)

            ' Traced from the top left going clockwise. The top arm ends in a rounded tip at (8,
            ' 1.5), and the concave notches make the inner corners of both bends.
            Case "5"c
                pdPath.SetPoint(3.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.ArcTo(7.5, 2)
                pdPath.LineTo(4.5, 2)
                pdPath.ArcToInv(4, 2.5)
                pdPath.LineTo(4, 4.5)
                pdPath.ArcToInv(4.5, 5)
                pdPath.LineTo(7.5, 5)
                pdPath.ArcTo(8, 5.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(3.5, 10)
                pdPath.ArcTo(3, 9.5)
                pdPath.ArcTo(3.5, 9)
                pdPath.LineTo(6.5, 9)
                pdPath.ArcToInv(7, 8.5)
                pdPath.LineTo(7, 6.5)
                pdPath.ArcToInv(6.5, 6)
                pdPath.LineTo(3.5, 6)
                pdPath.ArcTo(3, 5.5)
                pdPath.LineTo(3, 1.5)
                pdPath.ArcTo(3.5, 1)


            ' The outer outline includes the hook at the top right, which ends in a rounded tip at
            ' (5.5, 3.5). The second figure at (3.5, 7) is fully inside it, so the alternate fill
            ' turns it into the hole of the lower loop.
            Case "6"c
                pdPath.SetPoint(2.5, 1)
                pdPath.LineTo(5.5, 1)
                pdPath.ArcTo(6, 1.5)
                pdPath.LineTo(6, 3)
                pdPath.ArcTo(5.5, 3.5)
                pdPath.ArcTo(5, 3)
                pdPath.LineTo(5, 2.5)
                pdPath.ArcToInv(4.5, 2)
                pdPath.LineTo(3.5, 2)
                pdPath.ArcToInv(3, 2.5)
                pdPath.LineTo(3, 5.5)
                pdPath.ArcToInv(3.5, 6)
                pdPath.LineTo(7.5, 6)
                pdPath.ArcTo(8, 6.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(2.5, 10)
                pdPath.ArcTo(2, 9.5)
                pdPath.LineTo(2, 1.5)
                pdPath.ArcTo(2.5, 1)

                ' Inner loop, closed off from the outer outline by this SetPoint.
                pdPath.SetPoint(3.5, 7)
                pdPath.LineTo(6.5, 7)
                pdPath.ArcTo(7, 7.5)
                pdPath.LineTo(7, 8.5)
                pdPath.ArcTo(6.5, 9)
                pdPath.LineTo(3.5, 9)
                pdPath.ArcTo(3, 8.5)
                pdPath.LineTo(3, 7.5)
                pdPath.ArcTo(3.5, 7)

            ' The only glyph that uses slanted straight edges. (8, 5) to (6, 6) and (5, 5) to (7,
            ' 4) give the stroke its diagonal step.
            Case "7"c
                pdPath.SetPoint(3.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.LineTo(8, 5)
                pdPath.LineTo(6, 6)
                pdPath.LineTo(6, 9.5)
                pdPath.ArcTo(5.5, 10)
                pdPath.ArcTo(5, 9.5)
                pdPath.LineTo(5, 5)
                pdPath.LineTo(7, 4)
                pdPath.LineTo(7, 2.5)
                pdPath.ArcToInv(6.5, 2)
                pdPath.LineTo(4.5, 2)
                pdPath.ArcToInv(4, 2.5)
                pdPath.LineTo(4, 3.5)
                pdPath.ArcTo(3.5, 4)
                pdPath.ArcTo(3, 3.5)
                pdPath.LineTo(3, 1.5)
                pdPath.ArcTo(3.5, 1)

            ' One outer outline plus two inner loops that lie inside it and do not overlap. The
            ' alternate fill leaves both of them as holes.
            Case "8"c
                pdPath.SetPoint(2.5, 1)
                pdPath.LineTo(6.5, 1)
                pdPath.ArcTo(7, 1.5)
                pdPath.LineTo(7, 5)
                pdPath.ArcToInv(7.5, 5.5)
                pdPath.ArcTo(8, 6)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(1.5, 10)
                pdPath.ArcTo(1, 9.5)
                pdPath.LineTo(1, 6)
                pdPath.ArcTo(1.5, 5.5)
                pdPath.ArcToInv(2, 5)
                pdPath.LineTo(2, 1.5)
                pdPath.ArcTo(2.5, 1)

                ' Upper hole, spanning x 3 to 6 and y 2 to 5.
                pdPath.SetPoint(3.5, 2)
                pdPath.LineTo(5.5, 2)
                pdPath.ArcTo(6, 2.5)
                pdPath.LineTo(6, 4.5)
                pdPath.ArcTo(5.5, 5)
                pdPath.LineTo(3.5, 5)
                pdPath.ArcTo(3, 4.5)
                pdPath.LineTo(3, 2.5)
                pdPath.ArcTo(3.5, 2)

                ' Lower hole, with the same width as the upper one, spanning y 6 to 9.
                pdPath.SetPoint(3.5, 6)
                pdPath.LineTo(5.5, 6)
                pdPath.ArcTo(6, 6.5)
                pdPath.LineTo(6, 8.5)
                pdPath.ArcTo(5.5, 9)
                pdPath.LineTo(3.5, 9)
                pdPath.ArcTo(3, 8.5)
                pdPath.LineTo(3, 6.5)
                pdPath.ArcTo(3.5, 6)

            ' Outer outline plus one inner loop that becomes the hole of the upper bowl.
            Case "9"c
                pdPath.SetPoint(2.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(6.5, 10)
                pdPath.ArcTo(6, 9.5)
                pdPath.LineTo(6, 6.5)
                pdPath.ArcToInv(5.5, 6)
                pdPath.LineTo(2.5, 6)
                pdPath.ArcTo(2, 5.5)
                pdPath.LineTo(2, 1.5)
                pdPath.ArcTo(2.5, 1)

                pdPath.SetPoint(3.5, 2)
                pdPath.LineTo(6.5, 2)
                pdPath.ArcTo(7, 2.5)
                pdPath.LineTo(7, 4.5)
                pdPath.ArcTo(6.5, 5)
                pdPath.LineTo(3.5, 5)
                pdPath.ArcTo(3, 4.5)
                pdPath.LineTo(3, 2.5)
                pdPath.ArcTo(3.5, 2)

            ' Three separate blocks that neither nest nor overlap, so all three are filled: the
            ' upper right, a thin bar in the middle, and the lower left.
            Case "/"c
                pdPath.SetPoint(6.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.LineTo(8, 4.5)
                pdPath.ArcTo(7.5, 5)
                pdPath.LineTo(6.5, 5)
                pdPath.ArcTo(6, 4.5)
                pdPath.LineTo(6, 1.5)
                pdPath.ArcTo(6.5, 1)

                ' This bar begins with an arc rather than a straight edge, so its top and bottom
                ' come out fully rounded. Its width is 1 unit, from x 4 to 5.
                pdPath.SetPoint(4.5, 3)
                pdPath.ArcTo(5, 3.5)
                pdPath.LineTo(5, 7.5)
                pdPath.ArcTo(4.5, 8)
                pdPath.ArcTo(4, 7.5)
                pdPath.LineTo(4, 3.5)
                pdPath.ArcTo(4.5, 3)

                pdPath.SetPoint(1.5, 6)
                pdPath.LineTo(2.5, 6)
                pdPath.ArcTo(3, 6.5)
                pdPath.LineTo(3, 9.5)
                pdPath.ArcTo(2.5, 10)
                pdPath.LineTo(1.5, 10)
                pdPath.ArcTo(1, 9.5)
                pdPath.LineTo(1, 6.5)
                pdPath.ArcTo(1.5, 6)

            ' Two thin bars with rounded ends, at x 1 to 2 and x 3 to 4, plus a rounded block at
            ' the upper right. These are three separate filled figures.
            Case "U"c
                pdPath.SetPoint(1.5, 2.5)
                pdPath.ArcTo(2, 3)
                pdPath.LineTo(2, 8)
                pdPath.ArcTo(1.5, 8.5)
                pdPath.ArcTo(1, 8)
                pdPath.LineTo(1, 3)
                pdPath.ArcTo(1.5, 2.5)

                pdPath.SetPoint(3.5, 2.5)
                pdPath.ArcTo(4, 3)
                pdPath.LineTo(4, 8)
                pdPath.ArcTo(3.5, 8.5)
                pdPath.ArcTo(3, 8)
                pdPath.LineTo(3, 3)
                pdPath.ArcTo(3.5, 2.5)

                pdPath.SetPoint(5.5, 1.5)
                pdPath.LineTo(7.5, 1.5)
                pdPath.ArcTo(8, 2)
                pdPath.LineTo(8, 5)
                pdPath.ArcTo(7.5, 5.5)
                pdPath.LineTo(5.5, 5.5)
                pdPath.ArcTo(5, 5)
                pdPath.LineTo(5, 2)
                pdPath.ArcTo(5.5, 1.5)

            ' A tall block on the left plus two smaller blocks, one at the top right and one at
            ' the bottom right.
            Case "T"c
                pdPath.SetPoint(1.5, 2.5)
                pdPath.LineTo(2.5, 2.5)
                pdPath.ArcTo(3, 3)
                pdPath.LineTo(3, 8)
                pdPath.ArcTo(2.5, 8.5)
                pdPath.LineTo(1.5, 8.5)
                pdPath.ArcTo(1, 8)
                pdPath.LineTo(1, 3)
                pdPath.ArcTo(1.5, 2.5)

                pdPath.SetPoint(5.5, 1)
                pdPath.LineTo(7.5, 1)
                pdPath.ArcTo(8, 1.5)
                pdPath.LineTo(8, 3.5)
                pdPath.ArcTo(7.5, 4)
                pdPath.LineTo(5.5, 4)
                pdPath.ArcTo(5, 3.5)
                pdPath.LineTo(5, 1.5)
                pdPath.ArcTo(5.5, 1)

                pdPath.SetPoint(5.5, 7)
                pdPath.LineTo(7.5, 7)
                pdPath.ArcTo(8, 7.5)
                pdPath.LineTo(8, 9.5)
                pdPath.ArcTo(7.5, 10)
                pdPath.LineTo(5.5, 10)
                pdPath.ArcTo(5, 9.5)
                pdPath.LineTo(5, 7.5)
                pdPath.ArcTo(5.5, 7)

            ' Three side-by-side figures. The first two are 2 units wide; the last is 1 unit wide
            ' with fully rounded ends.
            Case "-"c
                pdPath.SetPoint(1.5, 3.5)
                pdPath.LineTo(2.5, 3.5)
                pdPath.ArcTo(3, 4)
                pdPath.LineTo(3, 7)
                pdPath.ArcTo(2.5, 7.5)
                pdPath.LineTo(1.5, 7.5)
                pdPath.ArcTo(1, 7)
                pdPath.LineTo(1, 4)
                pdPath.ArcTo(1.5, 3.5)

                pdPath.SetPoint(4.5, 3.5)
                pdPath.LineTo(5.5, 3.5)
                pdPath.ArcTo(6, 4)
                pdPath.LineTo(6, 7)
                pdPath.ArcTo(5.5, 7.5)
                pdPath.LineTo(4.5, 7.5)
                pdPath.ArcTo(4, 7)
                pdPath.LineTo(4, 4)
                pdPath.ArcTo(4.5, 3.5)

                pdPath.SetPoint(7.5, 3.5)
                pdPath.ArcTo(8, 4)
                pdPath.LineTo(8, 7)
                pdPath.ArcTo(7.5, 7.5)
                pdPath.ArcTo(7, 7)
                pdPath.LineTo(7, 4)
                pdPath.ArcTo(7.5, 3.5)


            ' No pen moves, so the path is empty and only the background is drawn.
            Case "."c

        End Select
        ' The last figure is never closed by a SetPoint. Filling treats open figures as closed, so
        ' it still fills correctly. The caller receives the PathDrawer's own path and is
        ' responsible for disposing it.
        Return pdPath.GetPath()
    End Function

End Class
