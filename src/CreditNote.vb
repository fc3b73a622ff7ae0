' Renders a credit note as a pair of JPEG images plus a text file holding the amount. The
' constructor loads an XML layout, using a settings-folder file if it parses and an embedded
' resource otherwise, and reads the document's width in inches from it. DrawMicrLine uses that
' width to turn its inch constants into pixels. GenerateCreditFront loads the template bitmap,
' draws the MICR line built by CompileMicrLine along its bottom, then draws each named Field
' element from the layout using the public properties. GenerateCreditBack produces a blank white
' page of the template's size, and Save writes the front, the back and the amount beside a
' caller-chosen path prefix.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Drawing.Text
Imports System.Text
Imports System.Xml.Linq
''' <summary>
''' Set the properties before generating. The layout is fixed at construction, so a changed settings
''' file is only picked up by a new instance.
''' </summary>
Public Class CreditNote
#Region "Constants"
    ''' <summary>
    ''' DrawMicrLine converts these inch constants to pixels by multiplying by the bitmap width over
    ''' m_sngDocumentWidthInches. 1/16 * 5 gives 0.3125 inches kept clear at the right end of the
    ''' MICR line.
    ''' </summary>
    Const CLEAR_ZONE_HORIZ_INCHES As Single = 1 / 16 * 5 '5/16 of an inch clear either side as specified by AIF
    ''' <summary>
    ''' DrawMicrLine subtracts this distance and one character width from the bitmap height to place
    ''' the lower edge of the MICR characters.
    ''' </summary>
    Const PRINT_LOCATION_BOTTOM_INCHES As Single = 0.24 '.24 from the bottom of the document
    ''' <summary>
    ''' Characters are drawn 0.117 inches wide but advance 0.125 inches each, which leaves a 0.008
    ''' inch gap between adjacent glyphs.
    ''' </summary>
    Const CHARACTER_WIDTH_INCHES As Single = 0.117
    Const CHARACTER_SPACING_INCHES As Single = 0.125 '.125 inches per character.

#End Region

#Region "Member Variables"
    ''' <summary>
    ''' The values are stored as given. Only the front body text strips dashes and spaces;
    ''' CompileMicrLine uses the raw values.
    ''' </summary>
    Private _TranCode As String
    Private _Account As String
    Private _BSB As String
    Private _AuxDom As String
    Private _ExAuxDom As String

    ''' <summary>
    ''' Set once in the constructor and read on every front render. Its root CreditNote element
    ''' holds the Field children that drive GenerateCreditFront.
    ''' </summary>
    Private m_xdLayout As XDocument
    ''' <summary>
    ''' Physical width of the printed document. It lets DrawMicrLine derive pixels per inch from
    ''' whatever resolution the template bitmap has.
    ''' </summary>
    Private m_sngDocumentWidthInches As Single
#End Region

#Region "Declarations"
    Public Property TranCode As String
        Get
            Return _TranCode
        End Get
        Set(value As String)
            _TranCode = value
        End Set
    End Property
    Public Property Account As String
        Get
            Return _Account
        End Get
        Set(value As String)
            _Account = value
        End Set
    End Property
    Public Property BSB As String
        Get
            Return _BSB
        End Get
        Set(value As String)
            _BSB = value
        End Set
    End Property
    Public Property AuxDom As String
        Get
            Return _AuxDom
        End Get
        Set(value As String)
            _AuxDom = value
        End Set
    End Property
    Public Property ExAuxDom As String
        Get
            Return _ExAuxDom
        End Get
        Set(value As String)
            _ExAuxDom = value
        End Set
    End Property

    ''' <summary>
    ''' FromImage or FromText fills the From field, and the image wins when both are set. An empty
    ''' string means nothing is drawn for that field.
    ''' </summary>
    Public Property FromText As String = String.Empty
    Public Property FromImage As Bitmap = Nothing
    Public Property AuthorizedBy As String = String.Empty
    Public Property Details As String = String.Empty
    ''' <summary>
    ''' Drawn on the front with two decimals and encoded in cents into the last MICR field. No range
    ''' check is made.
    ''' </summary>
    Public Property Amount As Decimal
#End Region

    Public Sub New()
        'Load the layout configuration for printing.
        m_xdLayout = LoadCreditNoteLayout()
        ' Single.Parse uses the current culture, so the layout's number must use that culture's
        ' decimal separator. A missing element or a bad number throws here, and the instance is
        ' never created.
        m_sngDocumentWidthInches = Single.Parse(m_xdLayout.Element("CreditNote").Element("DocumentWidthInches").Value)
    End Sub

#Region "Credit Front"
    ''' <summary>
    ''' Encodes the rendered front as JPEG at quality 30 and returns the bytes, or Nothing when no
    ''' JPEG encoder is installed. The bitmap is disposed either way, so callers that need the image
    ''' itself should call GenerateCreditFront.
    ''' </summary>
    Public Function GenerateCreditFrontBytes() As Byte()
        Dim jpgEncoder As System.Drawing.Imaging.ImageCodecInfo = Nothing
        Using bmpCreditNote As Bitmap = GenerateCreditFront()
            ' The loop does not stop at the first match, so if several encoders report the JPEG
            ' format the last one is used.
            For Each ice In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                If ice.FormatID = System.Drawing.Imaging.ImageFormat.Jpeg.Guid Then
                    jpgEncoder = ice
                End If
            Next
            If jpgEncoder IsNot Nothing Then
                Using eParams As New System.Drawing.Imaging.EncoderParameters(2)
                    ' Both parameters are passed to the encoder together, and EncoderParameters(2)
                    ' is sized to exactly the two entries filled here.
                    eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, 8L)
                    eParams.Param(1) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 30L)
                    Using memStream As New IO.MemoryStream()
                        bmpCreditNote.Save(memStream, jpgEncoder, eParams)
                        Return memStream.ToArray()
                    End Using
                End Using
            End If
        End Using
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns a new bitmap that the caller owns and must dispose. Each call stamps the current
    ''' date, so renders made on different days differ.
    ''' </summary>
    Public Function GenerateCreditFront() As Bitmap
        Dim bmpCreditNote As Bitmap = LoadCreditNoteImage()
        Dim strMicrLine As String = CompileMicrLine()
        'We need to draw the MICR line before. 
        DrawMicrLine(bmpCreditNote, strMicrLine)
        ' Fields are drawn after the MICR line, so any field rectangle that overlaps the MICR band
        ' paints over it.
        Using gCanvas As Graphics = System.Drawing.Graphics.FromImage(bmpCreditNote)
            'Set the properties
            gCanvas.CompositingQuality = CompositingQuality.HighQuality
            gCanvas.SmoothingMode = SmoothingMode.HighQuality
            gCanvas.TextRenderingHint = TextRenderingHint.AntiAlias
            'Begin drawing the details based on the specification in the XML.
            For Each xeField As XElement In m_xdLayout.Element("CreditNote").Elements
                ' Only Field children that carry a name attribute are drawn. Other children such
                ' as DocumentWidthInches are skipped, and names with no matching Case below are
                ' silently ignored.
                If xeField.Name = "Field" And xeField.Attribute("name") IsNot Nothing Then
                    ' Left, Top, Width and Height are required and are given in the bitmap's pixel
                    ' coordinates. A missing child throws and stops the whole render.
                    Dim rBounds As New RectangleF(Single.Parse(xeField.Element("Left").Value),
                                                  Single.Parse(xeField.Element("Top").Value),
                                                  Single.Parse(xeField.Element("Width").Value),
                                                  Single.Parse(xeField.Element("Height").Value))
                    Dim sHoriz As StringAlignment
                    Dim sVert As StringAlignment
                    If xeField.Element("HorizAlign") IsNot Nothing Then
                        ' Enum.Parse is case-sensitive here, so the value must be exactly Near,
                        ' Center or Far; anything else throws.
                        sHoriz = DirectCast(System.Enum.Parse(GetType(StringAlignment), xeField.Element("HorizAlign").Value), StringAlignment)
                    Else
                        sHoriz = StringAlignment.Near
                    End If
                    If xeField.Element("VertAlign") IsNot Nothing Then
                        sVert = DirectCast(System.Enum.Parse(GetType(StringAlignment), xeField.Element("VertAlign").Value), StringAlignment)
                    Else
                        sVert = StringAlignment.Near
                    End If
                    ' Without a Font element a field uses 10 point regular. Each style attribute
                    ' is read with Boolean.Parse, so it must say true or false, in any casing.
                    Dim sngFontSize As Single = 10
                    Dim fsStyle As FontStyle = FontStyle.Regular
                    If xeField.Element("Font") IsNot Nothing Then
                        If xeField.Element("Font").Attribute("size") IsNot Nothing Then sngFontSize = Single.Parse(xeField.Element("Font").Attribute("size").Value)
                        If xeField.Element("Font").Attribute("bold") IsNot Nothing Then
                            If Boolean.Parse(xeField.Element("Font").Attribute("bold").Value) Then fsStyle = fsStyle Or FontStyle.Bold
                        End If
                        If xeField.Element("Font").Attribute("italic") IsNot Nothing Then
                            If Boolean.Parse(xeField.Element("Font").Attribute("italic").Value) Then fsStyle = fsStyle Or FontStyle.Italic
                        End If
                        If xeField.Element("Font").Attribute("underline") IsNot Nothing Then
                            If Boolean.Parse(xeField.Element("Font").Attribute("underline").Value) Then fsStyle = fsStyle Or FontStyle.Underline
                        End If
                        If xeField.Element("Font").Attribute("strikeout") IsNot Nothing Then
                            If Boolean.Parse(xeField.Element("Font").Attribute("strikeout").Value) Then fsStyle = fsStyle Or FontStyle.Strikeout
                        End If
                    End If
                    ' A fresh font is built and disposed for each field. Every field uses generic
                    ' sans serif; only the size and style come from the layout.
                    Using fFont As New Font(FontFamily.GenericSansSerif, sngFontSize, fsStyle)
                        Select Case xeField.Attribute("name").Value
                            ' From is a combined slot: it shows the image if one is set, otherwise
                            ' the text, otherwise nothing. FromText and FromImage each draw only
                            ' their own source.
                            Case "From"
                                If FromImage IsNot Nothing Then
                                    DrawBodyDetails(gCanvas, rBounds, FromImage)
                                ElseIf FromText IsNot Nothing AndAlso FromText.Length > 0 Then
                                    DrawBodyDetails(gCanvas, rBounds, fFont, FromText, sHoriz, sVert)
                                End If
                            Case "FromText"
                                If FromText IsNot Nothing AndAlso FromText.Length > 0 Then
                                    DrawBodyDetails(gCanvas, rBounds, fFont, FromText, sHoriz, sVert)
                                End If

                            Case "FromImage"
                                If FromImage IsNot Nothing Then
                                    DrawBodyDetails(gCanvas, rBounds, FromImage)
                                End If
                            Case "Date"
                                ' The Date field requires a Format child holding a .NET date
                                ' format string such as dd/MM/yyyy. It always shows today's date,
                                ' never a stored value.
                                DrawBodyDetails(gCanvas, rBounds, fFont, Date.Now.Date.ToString(xeField.Element("Format").Value), sHoriz, sVert)
                            Case "AuthorizedBy"
                                If AuthorizedBy IsNot Nothing AndAlso AuthorizedBy.Length > 0 Then DrawBodyDetails(gCanvas, rBounds, fFont, AuthorizedBy, sHoriz, sVert)
                            Case "Details"
                                If Details IsNot Nothing AndAlso Details.Length > 0 Then DrawBodyDetails(gCanvas, rBounds, fFont, Details, sHoriz, sVert)
                            Case "ExAuxDom"
                                If ExAuxDom IsNot Nothing AndAlso ExAuxDom.Length > 0 Then
                                    ' Dashes and spaces are removed from the code fields for
                                    ' display only, so the printed values stay compact however
                                    ' they were entered.
                                    DrawBodyDetails(gCanvas, rBounds, fFont, ExAuxDom.Replace("-", "").Replace(" ", ""), sHoriz, sVert)
                                End If
                            Case "AuxDom"
                                If AuxDom IsNot Nothing AndAlso AuxDom.Length > 0 Then
                                    DrawBodyDetails(gCanvas, rBounds, fFont, AuxDom.Replace("-", "").Replace(" ", ""), sHoriz, sVert)
                                End If
                            Case "BSB"
                                If BSB IsNot Nothing AndAlso BSB.Length > 0 Then
                                    ' A BSB of 123-456 is drawn here as 123456, while the MICR
                                    ' line keeps the dash.
                                    DrawBodyDetails(gCanvas, rBounds, fFont, BSB.Replace("-", "").Replace(" ", ""), sHoriz, sVert)
                                End If
                            Case "Account"
                                If Account IsNot Nothing AndAlso Account.Length > 0 Then
                                    DrawBodyDetails(gCanvas, rBounds, fFont, Account.Replace("-", "").Replace(" ", ""), sHoriz, sVert)
                                End If
                            Case "TranCode"
                                If TranCode IsNot Nothing AndAlso TranCode.Length > 0 Then
                                    DrawBodyDetails(gCanvas, rBounds, fFont, TranCode.Replace("-", "").Replace(" ", ""), sHoriz, sVert)
                                End If
                            Case "Amount"
                                ' F2 always prints two decimals using the current culture, so 12.5
                                ' appears as 12.50 with that culture's decimal separator.
                                DrawBodyDetails(gCanvas, rBounds, fFont, Amount.ToString("F2"), sHoriz, sVert)
                        End Select
                    End Using
                End If
            Next
            gCanvas.Flush()
        End Using
        Return bmpCreditNote
    End Function
#End Region

#Region "Credit Back"
    ''' <summary>
    ''' Applies the same JPEG encoding as the front to the blank back page. Returns Nothing when no
    ''' JPEG encoder exists.
    ''' </summary>
    Public Function GenerateCreditBackBytes() As Byte()
        Dim jpgEncoder As System.Drawing.Imaging.ImageCodecInfo = Nothing
        Using bmpCreditNote As Bitmap = GenerateCreditBack()
            For Each ice In System.Drawing.Imaging.ImageCodecInfo.GetImageEncoders()
                If ice.FormatID = System.Drawing.Imaging.ImageFormat.Jpeg.Guid Then
                    jpgEncoder = ice
                End If
            Next
            If jpgEncoder IsNot Nothing Then
                Using eParams As New System.Drawing.Imaging.EncoderParameters(2)
                    eParams.Param(0) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.ColorDepth, 8L)
                    eParams.Param(1) = New System.Drawing.Imaging.EncoderParameter(System.Drawing.Imaging.Encoder.Quality, 30L)
                    Using memStream As New IO.MemoryStream()
                        bmpCreditNote.Save(memStream, jpgEncoder, eParams)
                        Return memStream.ToArray()
                    End Using
                End Using
            End If
        End Using
        Return Nothing
    End Function
    ''' <summary>
    ''' The back is always sized from the embedded template, even when the front uses a
    ''' settings-folder image, so the two sides can differ in size.
    ''' </summary>
    Public Function GenerateCreditBack() As Bitmap
        ' The back takes its size from the embedded template image and is filled plain white.
        ' Each read of the resource loads a new bitmap, so it is read once and disposed.
        Dim bmpCreditNote As Bitmap
        Using bmpTemplate As Bitmap = My.Resources.CreditImage
            bmpCreditNote = New Bitmap(bmpTemplate.Width, bmpTemplate.Height, Imaging.PixelFormat.Format24bppRgb)
        End Using
        Using gCanvas As Graphics = System.Drawing.Graphics.FromImage(bmpCreditNote)
            'Fill the background.
            gCanvas.Clear(Color.White)
            gCanvas.Flush()
        End Using
        Return bmpCreditNote
    End Function
#End Region

#Region "Save Function."
    ''' <summary>
    ''' Writes three files from one prefix: a prefix of note1 gives note1_FRONT.jpg, note1_BACK.jpg
    ''' and note1.txt. Existing files with those names are overwritten.
    ''' </summary>
    Public Sub Save(strFilePathBase As String)
        ' Each write renders its side again from scratch. Save therefore costs a full front and
        ' back render and stamps the date at the moment it runs.
        IO.File.WriteAllBytes(strFilePathBase & "_FRONT.jpg", GenerateCreditFrontBytes)
        IO.File.WriteAllBytes(strFilePathBase & "_BACK.jpg", GenerateCreditBackBytes)
        'Write a small file with the amount as plain text.
        IO.File.WriteAllText(strFilePathBase & ".txt", Amount.ToString)
    End Sub
#End Region

#Region "Utilitarian Functions"
    ''' <summary>
    ''' Spells an amount in words, in five groups of three digits from trillions down, then adds the
    ''' cents. For 1234.5 the groups give one thousand and two hundred and thirty four, which
    ''' produces One thousand two hundred and thirty four dollars and fifty cents.
    ''' </summary>
    Public Function GetTextStringForValue(decValue As Decimal) As String
        'This function is fairly complex in the fact that we could have a number up to trillions in value.
        Dim strTextString As String
        Dim strChunks As List(Of String) = New List(Of String)

        ' Each pass isolates the three digits at 1000^i by dividing by that power, truncating with
        ' Int and taking Mod 1000. For 1234.5 with i = 1 this gives Int(1.2345) = 1. Digits above
        ' the trillions group are dropped.
        For i As Integer = 4 To 0 Step -1
            'zero indexed
            strTextString = GetTextStringForHundreds(Int(decValue / 1000 ^ i) Mod 1000)
            ' An all-zero group comes back empty and is left out, so 2000005 reads two million
            ' five dollars exactly, with no thousand chunk.
            If strTextString IsNot Nothing AndAlso strTextString.Length > 0 Then
                Select Case i
                    Case 0
                        strChunks.Add(strTextString)
                    Case 1
                        strChunks.Add(strTextString & " thousand")
                    Case 2
                        strChunks.Add(strTextString & " million")
                    Case 3
                        strChunks.Add(strTextString & " billion")
                    Case 4
                        strChunks.Add(strTextString & " trillion")
                End Select
            End If
        Next
        strChunks.Add("dollars")
        ' Cents are the amount times 100, modulo 100, truncated. So 7.509 gives 50 cents, and an
        ' amount of zero yields Dollars exactly.
        If Int(decValue * 100 Mod 100) = 0 Then
            strChunks.Add("exactly")
        Else
            strChunks.Add("and " & GetTextStringForHundreds(Int(decValue * 100 Mod 100)) & " cents")
        End If

        strTextString = String.Join(" ", strChunks.ToArray)
        ' Only the first character is upper-cased; the rest of the phrase stays lower case.
        strTextString = strTextString.Substring(0, 1).ToUpper() & strTextString.Substring(1)
        Return strTextString
    End Function

    ''' <summary>
    ''' Splits a 0 to 999 value into digits with Floor and Mod, then joins the hundreds part and the
    ''' tens-and-ones part with and. For example, 105 gives one hundred and five. A value of 0
    ''' returns an empty string, which GetTextStringForValue treats as a missing group.
    ''' </summary>
    Private Function GetTextStringForHundreds(decValue As Decimal) As String
        'This function can take anything between 0 to 999
        Dim strChunks As List(Of String) = New List(Of String)
        Dim Hundreds As Integer = CInt(Math.Floor((decValue Mod 1000) / 100))
        Dim Tens As Integer = CInt(Math.Floor((decValue Mod 100) / 10))
        Dim Ones As Integer = CInt(Math.Floor(decValue Mod 10))
        If Hundreds > 0 Then strChunks.Add(GetTextStringForOnes(Hundreds) & " hundred")
        ' A tens digit of 1 maps straight to the teen words, so 115 reads one hundred and fifteen.
        Select Case Tens
            Case 0
                'Ones are treated as normal.
                If Ones > 0 Then strChunks.Add(GetTextStringForOnes(Ones))
            Case 1
                Select Case Ones
                    Case 0
                        strChunks.Add("ten")
                    Case 1
                        strChunks.Add("eleven")
                    Case 2
                        strChunks.Add("twelve")
                    Case 3
                        strChunks.Add("thirteen")
                    Case 4
                        strChunks.Add("fourteen")
                    Case 5
                        strChunks.Add("fifteen")
                    Case 6
                        strChunks.Add("sixteen")
                    Case 7
                        strChunks.Add("seventeen")
                    Case 8
                        strChunks.Add("eighteen")
                    Case 9
                        strChunks.Add("nineteen")
                End Select
            ' Tens digits from 2 to 9 give the tens word, then a space and the ones word, so 47
            ' gives forty seven.
            Case 2
                If Ones = 0 Then
                    strChunks.Add("twenty")
                Else
                    strChunks.Add("twenty " & GetTextStringForOnes(Ones))
                End If
            Case 3
                If Ones = 0 Then
                    strChunks.Add("thirty")
                Else
                    strChunks.Add("thirty " & GetTextStringForOnes(Ones))
                End If
            Case 4
                If Ones = 0 Then
                    strChunks.Add("forty")
                Else
                    strChunks.Add("forty " & GetTextStringForOnes(Ones))
                End If
            Case 5
                If Ones = 0 Then
                    strChunks.Add("fifty")
                Else
                    strChunks.Add("fifty " & GetTextStringForOnes(Ones))
                End If
            Case 6
                If Ones = 0 Then
                    strChunks.Add("sixty")
                Else
                    strChunks.Add("sixty " & GetTextStringForOnes(Ones))
                End If
            Case 7
                If Ones = 0 Then
                    strChunks.Add("seventy")
                Else
                    strChunks.Add("seventy " & GetTextStringForOnes(Ones))
                End If
            Case 8
                If Ones = 0 Then
                    strChunks.Add("eighty")
                Else
                    strChunks.Add("eighty " & GetTextStringForOnes(Ones))
                End If
            Case 9
                If Ones = 0 Then
                    strChunks.Add("ninety")
                Else
                    strChunks.Add("ninety " & GetTextStringForOnes(Ones))
                End If

        End Select
        Return String.Join(" and ", strChunks.ToArray)
    End Function

    ''' <summary>
    ''' Returns the digit word for 0 to 9 and an empty string outside that range. Zero is never
    ''' requested by the callers here, because each one checks for a positive digit first.
    ''' </summary>
    Private Function GetTextStringForOnes(intValue As Integer) As String
        Select Case intValue
            Case 0
                Return "zero"
            Case 1
                Return "one"
            Case 2
                Return "two"
            Case 3
                Return "three"
            Case 4
                Return "four"
            Case 5
                Return "five"
            Case 6
                Return "six"
            Case 7
                Return "seven"
            Case 8
                Return "eight"
            Case 9
                Return "nine"
            Case Else
                Return String.Empty
        End Select
    End Function

#End Region

#Region "Credit Notes"
    ''' <summary>
    ''' Returns the settings-folder CreditNote.xml when it exists and parses, otherwise the embedded
    ''' resource. Any exception from the file, including malformed XML, silently triggers the
    ''' fallback.
    ''' </summary>
    Private Function LoadCreditNoteLayout() As XDocument
        'Lets work out what we need to use to layout this document. Check the settings folder first.
        Dim xdLayout As XDocument = Nothing
        'Put this in a try...Catch system. It's preferable to proceed without the custom layout file than to fail, explode or burst into orange flames.
        Try
            'First try and load the layout from the settings folder.
            If IO.File.Exists(IO.Path.Combine(clsSettings.SettingsFolder, "CreditNote.xml")) Then
                Using creditLayout As New IO.FileStream(IO.Path.Combine(clsSettings.SettingsFolder, "CreditNote.xml"), IO.FileMode.Open, IO.FileAccess.Read)
                    xdLayout = XDocument.Load(creditLayout)
                End Using
            End If
        Catch
            'Just fail laying out using this file. It's likely faulty.
        End Try
        'No valid solution in local settings? Load from embedded resources.
        If xdLayout Is Nothing Then
            ' The manifest resource name is the assembly name followed by .CreditNote.xml, so
            ' renaming the assembly or moving the resource changes the lookup.
            Using creditLayout As IO.Stream = System.Reflection.Assembly.GetExecutingAssembly().GetManifestResourceStream(System.Reflection.Assembly.GetExecutingAssembly().GetName().Name & ".CreditNote.xml")
                xdLayout = XDocument.Load(creditLayout)
            End Using
        End If
        Return xdLayout
    End Function


    ''' <summary>
    ''' Returns a bitmap the caller owns: the settings-folder CreditNote.png if it loads, or else a
    ''' 24-bit RGB copy of the embedded template. A bad or unreadable PNG silently falls back to the
    ''' template.
    ''' </summary>
    Private Function LoadCreditNoteImage() As Bitmap
        'We've just added the ability to use external images from the settings folder. Great for white labelling.
        Dim bmpCreditNoteCoverImage As Bitmap = Nothing
        Try
            'First try and load the image from the settings folder.
            If IO.File.Exists(IO.Path.Combine(clsSettings.SettingsFolder, "CreditNote.png")) Then
                Using creditImage As New IO.FileStream(IO.Path.Combine(clsSettings.SettingsFolder, "CreditNote.png"), IO.FileMode.Open, IO.FileAccess.Read)
                    Using imgLoaded As Image = Image.FromStream(creditImage)
                        ' An image from Image.FromStream needs its stream kept open, so it is
                        ' copied into a new Bitmap and the stream and loaded image are then
                        ' disposed.
                        bmpCreditNoteCoverImage = New Bitmap(imgLoaded)
                    End Using
                End Using
            End If
        Catch
            'Just fail laying out using this file. It's likely faulty.
        End Try
        If bmpCreditNoteCoverImage Is Nothing Then
            Using bmpTemplate As Bitmap = My.Resources.CreditImage
                ' Clone copies the resource into a 24bpp RGB bitmap, so the template can be
                ' disposed and the caller gets an independent image to draw on.
                bmpCreditNoteCoverImage = bmpTemplate.Clone(New Rectangle(0, 0, bmpTemplate.Width, bmpTemplate.Height), Imaging.PixelFormat.Format24bppRgb)
            End Using
        End If
        Return bmpCreditNoteCoverImage
    End Function

    ''' <summary>
    ''' Draws the text in black, wrapped inside the field rectangle and aligned by the layout's
    ''' horizontal and vertical settings.
    ''' </summary>
    Private Sub DrawBodyDetails(gCanvas As Graphics, rBounds As RectangleF, fFont As Font, strText As String, saHorizAlign As StringAlignment, saVertAlign As StringAlignment)
        Using bBrush As New SolidBrush(Color.Black)
            Using sFormat As New StringFormat
                sFormat.Alignment = saHorizAlign
                sFormat.LineAlignment = saVertAlign
                gCanvas.DrawString(strText, fFont, bBrush, rBounds, sFormat)
            End Using
        End Using
    End Sub
    ''' <summary>
    ''' Fits the image inside the field at the smaller of the width and height scales, keeping its
    ''' aspect ratio, and centres it. A 600x100 image in a 300x100 field scales by 0.5 to 300x50 and
    ''' sits 25 pixels down. Smaller images are scaled up.
    ''' </summary>
    Private Sub DrawBodyDetails(gCanvas As Graphics, rBounds As RectangleF, bBodyBitmap As Bitmap)
        Dim bodyBitmapScale As Single = rBounds.Width / bBodyBitmap.Width() 'Scale based on the width first
        If bodyBitmapScale > (rBounds.Height / bBodyBitmap.Height()) Then bodyBitmapScale = (rBounds.Height / bBodyBitmap.Height()) 'The height is the greater scale so we'll use it instead.
        Dim bodyBitmapX As Single = rBounds.X + (rBounds.Width - bBodyBitmap.Width() * bodyBitmapScale) / 2 'Consider that padding will be necessary for formatting and alignment purposes.
        Dim bodyBitmapY As Single = rBounds.Y + (rBounds.Height - bBodyBitmap.Height * bodyBitmapScale) / 2
        Dim rImageCanvas As RectangleF = New RectangleF(bodyBitmapX, bodyBitmapY, bBodyBitmap.Width * bodyBitmapScale, bBodyBitmap.Height * bodyBitmapScale) 'The rectangle now spans the proportional width and height

        'Draw using original sizes and paddings.
        gCanvas.DrawImage(bBodyBitmap, rImageCanvas)
    End Sub
#End Region

#Region "Helper Functions"

    ''' <summary>
    ''' A function that draws characters in the print area to conform to the AIF specification that mimics the read access area and MICR areas on cheques.
    ''' </summary>
    ''' <param name="bBitmap">The bitmap to draw the micr line on.</param>
    ''' <param name="strLine">A string containing the compiled NT1, NT2, NT3, NT4 and the NT6 layers.</param>
    Private Sub DrawMicrLine(bBitmap As Bitmap, strLine As String)
        'We need to specify an origin.
        Dim pixPerInchX As Single = bBitmap.Width / m_sngDocumentWidthInches 'Set the resolution to the size of the document.
        ' Character origins start 5/16 inch in from the right edge and move left. For example, a
        ' 1600-pixel-wide image of an 8-inch document gives 200 pixels per inch, so the start is
        ' 1600 - 62.5 = 1537.5.
        Dim xStartLocation As Single = bBitmap.Width - ((pixPerInchX * CLEAR_ZONE_HORIZ_INCHES)) 'Right alignment

        'We want to work right to left because spaces have no meaning in the NT1 position. 
        'We want to draw every character individually separated by a set amount of distance.
        Dim sngCharWidth As Single = pixPerInchX * CHARACTER_WIDTH_INCHES
        ' At 200 pixels per inch each glyph is 23.4 pixels wide, and the next one starts 25 pixels
        ' further left.
        Dim sngSpacing As Single = pixPerInchX * CHARACTER_SPACING_INCHES
        Using gCanvas As Graphics = System.Drawing.Graphics.FromImage(bBitmap)
            'Set the properties
            gCanvas.CompositingQuality = CompositingQuality.HighQuality
            gCanvas.SmoothingMode = SmoothingMode.HighQuality
            gCanvas.TextRenderingHint = TextRenderingHint.AntiAlias

            'Now draw it :-),
            Using sbBrush As New SolidBrush(Color.Black)
                ' Walking backwards anchors the line's end at the right margin, so the last
                ' character from CompileMicrLine sits rightmost. Every position, spaces included,
                ' uses one spacing step, so the padding fixes where each field lands.
                For i = strLine.Length - 1 To 0 Step -1
                    'In order to do this we need to set the transform to the position of the neccessary character.
                    gCanvas.ResetTransform()
                    ' The transform is rebuilt for each character so scaling does not accumulate.
                    ' The vertical origin is the bitmap height minus 0.24 inch and one character
                    ' width, converted with the horizontal pixels per inch, so the placement
                    ' assumes equal horizontal and vertical resolution.
                    gCanvas.TranslateTransform(xStartLocation, bBitmap.Height - PRINT_LOCATION_BOTTOM_INCHES * pixPerInchX - sngCharWidth)
                    ' Scaling by the character width over 9 makes 9 path units span one character
                    ' width, both across and down.
                    gCanvas.ScaleTransform(sngCharWidth / 9, sngCharWidth / 9)
                    ' A new path is created, filled and disposed for each character.
                    Using ch As GraphicsPath = MicrDraw.CreateCharacter(strLine(i))
                        gCanvas.FillPath(sbBrush, ch)
                    End Using
                    xStartLocation -= sngSpacing
                Next
            End Using
            gCanvas.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Builds the fixed-width MICR text that DrawMicrLine draws right-anchored. It has 14
    ''' characters for ExAuxDom, 7 for AuxDom, 10 for the BSB, a space, 10 for the account, a space,
    ''' 3 for the transaction code and 12 for the amount, 58 in all when each value fits.
    ''' </summary>
    Public Function CompileMicrLine() As String
        'We'll compile that string here.
        '01-               U-77 1234 5U-   12-12U-123456C
        'CHEQUE NO         TRANSIT AUXDOM ON-US DOM ACCOUNT

        'Now obviously there's no nice formatting functionality for cheque numbers in this format so we'll let our string function handle it.
        Dim sbCompositeMicrLine As StringBuilder = New StringBuilder

        If ExAuxDom IsNot Nothing AndAlso ExAuxDom.Length > 0 Then
            ' PadLeft right-aligns but never truncates. An over-long value makes the line longer
            ' and, since drawing is anchored at the right, shifts every field before it to the
            ' left.
            sbCompositeMicrLine.Append(("U" & ExAuxDom).PadLeft(14)) 'Right Align
        Else
            sbCompositeMicrLine.Append(Space(14)) '14 Spaces
        End If
        If AuxDom IsNot Nothing AndAlso AuxDom.Length > 0 Then
            sbCompositeMicrLine.Append(("U" & AuxDom).PadLeft(7))
        Else
            sbCompositeMicrLine.Append(Space(7))
        End If
        ' BSB and Account are always written, with no empty check. A BSB of 123-456 becomes
        ' U123-456T padded to 10 characters, keeping the dash. Account must be set, since ToString
        ' is called on it.
        sbCompositeMicrLine.Append(("U" & BSB & "T").PadLeft(10))
        sbCompositeMicrLine.Append(Space(1))
        sbCompositeMicrLine.Append((Account.ToString & "U").PadLeft(10))
        sbCompositeMicrLine.Append(Space(1))
        If TranCode IsNot Nothing AndAlso TranCode.Length > 0 Then
            sbCompositeMicrLine.Append(TranCode.PadRight(3))
        Else
            sbCompositeMicrLine.Append(Space(3))
        End If
        ' The amount is truncated to whole cents and zero-padded to 10 digits between slashes, so
        ' 12.34 becomes /0000001234/.
        sbCompositeMicrLine.Append("/" & CLng(Int(Amount * 100)).ToString("D10") & "/")

        Return sbCompositeMicrLine.ToString()
    End Function
#End Region

End Class
