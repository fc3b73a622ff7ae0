' Wraps an AifEntry for display in an AifListView and caches a thumbnail built from the entry's
' FrontImage bytes. GenerateThumbnail decodes those bytes and scales the picture to fit the
' requested size while keeping its aspect ratio. It draws the result onto a slightly larger
' transparent canvas, and DropShadow then flattens the picture onto white and adds a soft black
' shadow below and to the right. Changing Entry clears the valid flag and asks the parent set
' through SetParent to repaint. Once disposed, the Entry setter, SetParent and GenerateThumbnail
' throw ObjectDisposedException.
Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Public Class AifListViewItem
    Implements IDisposable

#Region "Declarations"
    Protected m_alvParent As AifListView
    Protected m_aeEntry As AifEntry
    Protected m_iImage As Image
    Protected m_blnThumbnailValid As Boolean
    Private m_blnDisposed As Boolean

    ''' <summary>
    ''' Holds one pixel as floats from 0 to 1, with fields in the Blue, Green, Red, Alpha byte order
    ''' that Format32bppArgb uses in memory.
    ''' </summary>
    Private Structure Pixel32ARGB
        Public Blue As Single
        Public Green As Single
        Public Red As Single
        Public Alpha As Single

        Public Sub Load(ByVal abytData() As Byte, ByVal intOffset As Integer)
            Blue = abytData(intOffset) / 255.0R
            Green = abytData(intOffset + 1) / 255.0R
            Red = abytData(intOffset + 2) / 255.0R
            Alpha = abytData(intOffset + 3) / 255.0R
        End Sub

        Public Sub Save(ByVal abytData() As Byte, ByVal intOffset As Integer)
            ' Scales back to bytes and clamps, so 1.2 becomes 255 and -0.1 becomes 0.
            abytData(intOffset) = CByte(Min(Max(Blue * 255.0!, 0), 255))
            abytData(intOffset + 1) = CByte(Min(Max(Green * 255.0!, 0), 255))
            abytData(intOffset + 2) = CByte(Min(Max(Red * 255.0!, 0), 255))
            abytData(intOffset + 3) = CByte(Min(Max(Alpha * 255.0!, 0), 255))
        End Sub
    End Structure
#End Region

#Region "Constructor"
    Public Sub New(ByVal aeEntry As AifEntry)
        MyBase.New()
        m_aeEntry = aeEntry
    End Sub
#End Region

#Region "Properties"
    Public ReadOnly Property Parent() As AifListView
        Get
            Parent = m_alvParent
        End Get
    End Property

    ''' <summary>
    ''' Stays Nothing until GenerateThumbnail produces a bitmap, and again after ClearThumbnail.
    ''' </summary>
    Protected Friend ReadOnly Property Image() As Image
        Get
            Image = m_iImage
        End Get
    End Property

    Public Property Entry() As AifEntry
        Get
            Entry = m_aeEntry
        End Get
        Set(ByVal value As AifEntry)
            If m_blnDisposed Then Throw New ObjectDisposedException("AifListViewItem")
            ' The comparison is by reference, so assigning the same entry object again keeps the
            ' current thumbnail.
            If Not m_aeEntry Is value Then
                m_aeEntry = value
                m_blnThumbnailValid = False
                If Not m_alvParent Is Nothing Then m_alvParent.Invalidate()
            End If
        End Set
    End Property

    Public ReadOnly Property ThumbnailValid() As Boolean
        Get
            ThumbnailValid = m_blnThumbnailValid
        End Get
    End Property
#End Region

#Region "Methods"
    Protected Friend Sub SetParent(ByVal Parent As AifListView)
        If m_blnDisposed Then Throw New ObjectDisposedException("AifListViewItem")
        m_alvParent = Parent
    End Sub

    Protected Friend Sub ClearThumbnail()
        m_blnThumbnailValid = False
        If Not m_iImage Is Nothing Then
            Try : m_iImage.Dispose() : Catch : End Try
            m_iImage = Nothing
        End If
    End Sub

    Protected Friend Sub GenerateThumbnail(ByVal sImageSize As Size)
        If m_blnDisposed Then Throw New ObjectDisposedException("AifListViewItem")

        ' The old bitmap is disposed first because the item owns it and this call replaces it.
        If Not m_iImage Is Nothing Then
            Try : m_iImage.Dispose() : Catch : End Try
            m_iImage = Nothing
        End If

        Try
            Using msData As New IO.MemoryStream(m_aeEntry.FrontImage)
                Using bmpSource As Bitmap = CType(Bitmap.FromStream(msData), Bitmap)
                    ' For example, a 100x80 target and a 200x100 source give ratios of 0.5 and
                    ' 0.8. The smaller one is used, so the picture becomes 100x50 at intX
                    ' (100-100)/2+3=3 and intY (80-50)/2+1=16 on a 106x84 canvas.
                    Dim sngRatio As Single = CSng(Min(sImageSize.Width / bmpSource.Width, sImageSize.Height / bmpSource.Height))
                    Dim intX As Integer = CInt((sImageSize.Width - (bmpSource.Width * sngRatio)) / 2 + 3)
                    Dim intY As Integer = CInt((sImageSize.Height - (bmpSource.Height * sngRatio)) / 2 + 1)
                    Dim intWidth As Integer = CInt(bmpSource.Width * sngRatio)
                    Dim intHeight As Integer = CInt(bmpSource.Height * sngRatio)

                    ' The extra 6 pixels of width and 4 of height leave room for the shadow around
                    ' the picture.
                    Using bmpThumbnail As New Bitmap(sImageSize.Width + 6, sImageSize.Height + 4, PixelFormat.Format32bppArgb)
                        Using grp As Graphics = Graphics.FromImage(bmpThumbnail)
                            grp.SmoothingMode = SmoothingMode.HighQuality
                            ' SourceCopy writes each pixel's alpha straight into the transparent
                            ' canvas instead of blending it, so DropShadow later sees the
                            ' picture's own transparency.
                            grp.CompositingMode = CompositingMode.SourceCopy
                            grp.CompositingQuality = CompositingQuality.HighQuality
                            grp.InterpolationMode = InterpolationMode.HighQualityBicubic
                            grp.DrawImage(bmpSource, intX, intY, intWidth, intHeight)
                            grp.Flush()
                        End Using

                        ' DropShadow returns a new bitmap, so disposing bmpThumbnail when this
                        ' block ends does not affect m_iImage.
                        m_iImage = DropShadow(bmpThumbnail, New Rectangle(intX, intY, intWidth, intHeight), New Size(1, 1), 0.1!)
                    End Using
                End Using
            End Using
        Catch
        End Try

        m_blnThumbnailValid = True
        If Not m_alvParent Is Nothing Then m_alvParent.Invalidate()
    End Sub

    Private Function DropShadow(ByVal bmpInput As Bitmap, ByVal rRect As Rectangle, ByVal sDrop As Size, ByVal sngAlpha As Single) As Bitmap
        Dim bmpOutput As New Bitmap(bmpInput.Width, bmpInput.Height, bmpInput.PixelFormat)

        Dim bmdSource As BitmapData = bmpInput.LockBits(New Rectangle(0, 0, bmpInput.Width, bmpInput.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
        Dim bmdTarget As BitmapData = bmpOutput.LockBits(New Rectangle(0, 0, bmpOutput.Width, bmpOutput.Height), ImageLockMode.WriteOnly, PixelFormat.Format32bppArgb)

        Dim abytInput((bmdSource.Stride * bmdSource.Height) - 1) As Byte
        Dim abytOutput((bmdTarget.Stride * bmdTarget.Height) - 1) As Byte
        Dim intX As Integer
        Dim intY As Integer
        Dim intSpreadX As Integer
        Dim intSpreadY As Integer
        ' A 5x5 kernel centred on index 2 matches the -2 to 2 offsets used below.
        Dim fltMatrix As Single(,) = CreateGaussianMatrix(5, 2, 2.0!)
        Dim fltAlphaOut As Single
        Dim fltMatrixSum As Single

        ' The kernel total is used to normalise the shadow, so a pixel whose whole neighbourhood
        ' falls inside the shifted rectangle gets exactly sngAlpha.
        For intSpreadX = 0 To 4
            For intSpreadY = 0 To 4
                fltMatrixSum += fltMatrix(intSpreadX, intSpreadY)
            Next
        Next

        Marshal.Copy(bmdSource.Scan0, abytInput, 0, bmdSource.Stride * bmdSource.Height)

        Dim p32Pixel As Pixel32ARGB
        Dim p32Shadow As Pixel32ARGB

        For intX = 0 To bmdSource.Width - 1
            For intY = 0 To bmdSource.Height - 1
                p32Pixel.Load(abytInput, bmdSource.Stride * intY + intX * 4)

                ' Pixels inside the picture are flattened onto white (colour times alpha plus one
                ' minus alpha) and made fully opaque.
                If intX >= rRect.Left And intY >= rRect.Top And intX < rRect.Right And intY < rRect.Bottom Then
                    p32Shadow.Red = p32Pixel.Red * p32Pixel.Alpha + (1 - p32Pixel.Alpha)
                    p32Shadow.Green = p32Pixel.Green * p32Pixel.Alpha + (1 - p32Pixel.Alpha)
                    p32Shadow.Blue = p32Pixel.Blue * p32Pixel.Alpha + (1 - p32Pixel.Alpha)
                    p32Shadow.Alpha = 1
                Else
                    fltAlphaOut = 0
                    For intSpreadX = -2 To 2
                        For intSpreadY = -2 To 2
                            ' Each neighbour is shifted back by sDrop, so the shadow is the
                            ' picture rectangle moved by sDrop and blurred.
                            If intX + intSpreadX - sDrop.Width >= rRect.Left And intY + intSpreadY - sDrop.Height >= rRect.Top And intX + intSpreadX - sDrop.Width < rRect.Right And intY + intSpreadY - sDrop.Height < rRect.Bottom Then
                                fltAlphaOut += fltMatrix(intSpreadX + 2, intSpreadY + 2)
                            End If
                        Next
                    Next

                    ' For example, with sDrop 1 the pixel at x = Right with y well inside the
                    ' picture counts offsets -2, -1 and 0. The 5x5 kernel's weight follows its 1-D
                    ' profile 0.607, 0.882, 1, 0.882, 0.607, so these columns cover about 2.49 of
                    ' 3.98, or 0.626. Multiplying by 0.1 gives an alpha byte of about 16.
                    fltAlphaOut /= fltMatrixSum
                    p32Shadow.Red = 0
                    p32Shadow.Green = 0
                    p32Shadow.Blue = 0
                    p32Shadow.Alpha = fltAlphaOut * sngAlpha
                End If

                ' The index uses Stride for rows and 4 bytes per pixel for columns, so row padding
                ' is skipped.
                p32Shadow.Save(abytOutput, bmdTarget.Stride * intY + intX * 4)
            Next
        Next

        Marshal.Copy(abytOutput, 0, bmdTarget.Scan0, abytOutput.Length)

        bmpInput.UnlockBits(bmdSource)
        bmpOutput.UnlockBits(bmdTarget)

        DropShadow = bmpOutput
    End Function

    ''' <summary>
    ''' Weights are exp(-(dx²+dy²)/(2·spread²)) and are not normalised, so the centre weight is 1.
    ''' With spread 2, a corner two steps away on each axis gets exp(-1), about 0.37.
    ''' </summary>
    Private Function CreateGaussianMatrix(ByVal intSize As Integer, _
    ByVal intCenter As Integer, Optional ByVal sngSpread As Single = 1.0!) As Single(,)
        Dim fltOutput As Single(,) = New Single(intSize - 1, intSize - 1) {}
        Dim intX As Integer
        Dim intY As Integer

        For intX = 0 To intSize - 1
            For intY = 0 To intSize - 1
                fltOutput(intX, intY) = CSng(Exp(-((intX - intCenter) ^ 2 / (2 * sngSpread ^ 2) + (intY - intCenter) ^ 2 / (2 * sngSpread ^ 2))))
            Next
        Next

        CreateGaussianMatrix = fltOutput

    End Function

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' ClearThumbnail disposes the cached bitmap. The flag is set even when disposing is False,
        ' and repeated calls do nothing more.
        If Not m_blnDisposed Then
            If disposing Then
                ClearThumbnail()
                m_alvParent = Nothing
                m_aeEntry = Nothing
            End If
        End If
        m_blnDisposed = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in
        ' Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
    End Sub

#End Region

End Class
