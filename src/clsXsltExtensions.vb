''' --------------------------------------------------------------------------------
''' <summary>
''' Extension functions callable from the XSLT translator while building an e-mail.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class clsXsltExtensions
    ''' m_mmMessage -- The mail message being constructed
    Private m_mmMessage As Mail.MailMessage

    ''' m_lstAttachmentStreams -- List of streams that must be closed at some convenient point
    Private m_lstAttachmentStreams As List(Of IO.Stream) = New List(Of IO.Stream)

    Public Sub New(ByVal mmMessage As Mail.MailMessage)
        m_mmMessage = mmMessage
    End Sub


    ' Translator callable function to set the subject
    Public Function SetSubject(ByVal strSubject As String) As String
        m_mmMessage.Subject = strSubject
        Return String.Empty
    End Function

    ''
    ' Translator callable function to append a file as an attachment (should be callable with
    ' both file system and embedded resource file name paths)
    Public Function AttachFile(ByVal strFile As String, ByVal strAttachmentName As String) As Object
        Dim maAttachment As Mail.Attachment = New Mail.Attachment(TemplateFiles.Load(strFile), New System.Net.Mime.ContentType("application/octet-stream"))
        maAttachment.ContentDisposition.FileName = strAttachmentName
        m_mmMessage.Attachments.Add(maAttachment)
        Return String.Empty
    End Function

    '''
    ''' Translator callable function to append a file as an image attachment, inline text is also returned and should be placed
    ''' in the document.
    '''
    Public Function InlineImage(ByVal strFile As String) As String
        Return InlineImageInternal(strFile, Nothing, Nothing)
    End Function

    Public Function InlineImage(ByVal strFile As String, ByVal strAlt As String) As String
        Return InlineImageInternal(strFile, strAlt, Nothing)
    End Function

    Public Function InlineImage(ByVal strFile As String, ByVal strAlt As String, ByVal strTitle As String) As String
        Return InlineImageInternal(strFile, strAlt, strTitle)
    End Function

    Public Function InlineImageInternal(ByVal strFile As String, ByVal strAlt As String, ByVal strTitle As String) As String

        Dim intWidth As Integer = -1
        Dim intHeight As Integer = -1

        Try
            Using msFile As System.IO.MemoryStream = TemplateFiles.Load(strFile)
                Using bmFile As Bitmap = Bitmap.FromStream(msFile)
                    intWidth = bmFile.Width
                    intHeight = bmFile.Height
                End Using
            End Using
        Catch
        End Try

        Dim strLink As String
        Dim strType As String
        Select Case New System.IO.FileInfo(strFile).Extension.ToLowerInvariant
            Case ".bmp"
                strType = "image/bmp"
            Case ".jpg", ".jpeg"
                strType = "image/jpeg"
            Case ".tiff"
                strType = "image/tiff"
            Case ".png"
                strType = "image/png"
            Case ".gif"
                strType = "image/gif"
            Case Else
                strType = "application/octet-stream"
        End Select

        strLink = System.Guid.NewGuid().ToString

        Dim maAttachment As Mail.Attachment = New Mail.Attachment(TemplateFiles.Load(strFile), New System.Net.Mime.ContentType(strType))
        maAttachment.ContentId = strLink
        maAttachment.ContentDisposition.Inline = True
        maAttachment.ContentDisposition.DispositionType = "inline"
        m_mmMessage.Attachments.Add(maAttachment)

        Dim strReturn As String = String.Format("<img src=""cid:{0}""", strLink)

        If intWidth > 0 AndAlso intHeight > 0 Then
            strReturn &= String.Format(" style=""width: {0}px; height: {1}px;""", intWidth, intHeight)
        End If

        If strAlt IsNot Nothing Then
            strReturn &= (" alt=" & """" & System.Web.HttpUtility.HtmlAttributeEncode(strAlt) & """")
        End If

        If strTitle IsNot Nothing Then
            strReturn &= (" title=" & """" & System.Web.HttpUtility.HtmlAttributeEncode(strTitle) & """")
        End If

        strReturn &= " />"

        Return strReturn

    End Function

End Class
