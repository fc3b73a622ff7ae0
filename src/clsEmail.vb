Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Xml
Imports System.Xml.Schema
Imports System.Xml.Xsl
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net

''' --------------------------------------------------------------------------------
''' <summary>
''' Builds HTML e-mail from an XML data source through an XSLT translator and sends it.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class clsEmail

    ''' m_objSyncObject -- Lock to sync multithreaded access of certificate callback.
    Private Shared m_objSyncObject As New Object

    ''' m_xctTranslator -- Sets to the XSLT translator for entry to email text.
    Private m_xctTranslator As XslCompiledTransform

    ''' m_sbDataSource -- Source data from which HTML text is created.
    Private m_sbDataSource As StringBuilder

    '''
    ''' Constructor
    '''
    Public Sub New(ByVal strTranslator As String)
        ' create compiled transform
        m_xctTranslator = New XslCompiledTransform()

        ' load translator and compile ...
        Using msTranslator As MemoryStream = TemplateFiles.Load(strTranslator)
            Using xtrTranslator As XmlTextReader = New XmlTextReader(msTranslator)
                m_xctTranslator.Load(xtrTranslator, XsltSettings.TrustedXslt, Nothing)
            End Using
        End Using
    End Sub

    ' add an document to the list to be processed from the XmlDocument
    Public Sub SetDataSource(ByVal xdDocument As XmlDocument)
        ' allocate string builder and fill it with string-ized data
        m_sbDataSource = New StringBuilder()
        Using stream As StringWriter = New StringWriter(m_sbDataSource)
            xdDocument.Save(stream)
        End Using
    End Sub

    ' add an document to the list to be processed from the XDocument
    Public Sub SetDataSource(ByVal xdDocument As XDocument)
        ' allocate string builder and fill it with string-ized data
        m_sbDataSource = New StringBuilder()
        Using stream As StringWriter = New StringWriter(m_sbDataSource)
            xdDocument.Save(stream)
        End Using
    End Sub

    '''
    ''' Send
    '''
    Public Sub Send(ByVal strTo As String)
        ' construct the basics
        Dim mmMessage As MailMessage = New MailMessage
        mmMessage.From = New MailAddress(Settings.EMailFrom)
        Dim arrRecipients() As String = strTo.Split(New String() {";"}, StringSplitOptions.RemoveEmptyEntries)
        For Each strRecipient As String In arrRecipients
            mmMessage.To.Add(strRecipient)
        Next

        ' create context with translator extensions (these extenstion functions should set at least a subject and attach files)...
        Dim xalContext As XsltArgumentList = New XsltArgumentList
        xalContext.AddExtensionObject("urn:XsltExtensions", New clsXsltExtensions(mmMessage))

        ' use translator to convert input xmldom to HTML ...
        Dim sbEmailText As StringBuilder = New StringBuilder
        Using srSource As StringReader = New IO.StringReader(m_sbDataSource.ToString())
            Using xtr As XmlTextReader = New XmlTextReader(srSource)
                Using xwr As XmlWriter = XmlWriter.Create(sbEmailText, m_xctTranslator.OutputSettings)
                    m_xctTranslator.Transform(xtr, xalContext, xwr)
                    xwr.Flush()
                End Using
            End Using
        End Using
        mmMessage.Body = sbEmailText.ToString()
        mmMessage.IsBodyHtml = True

        ' construct smtp client
        Dim scClient As SmtpClient = New SmtpClient(Settings.SMTPHost, Settings.SMTPPort)
        scClient.Credentials = New NetworkCredential(Settings.SMTPUser, Settings.SMTPPass)

        ' start tls / SSL encryption (should be set to SSL unless on localhost, daft but this is the state of things)
        scClient.EnableSsl = (Settings.SMTPMethod = SmtpMethodEnum.StartTLS)

        ' set certificate callback for just a moment then send the message
        SyncLock m_objSyncObject
            Dim origCallback As System.Net.Security.RemoteCertificateValidationCallback = System.Net.ServicePointManager.ServerCertificateValidationCallback
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Function(s As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
            scClient.Send(mmMessage)
            System.Net.ServicePointManager.ServerCertificateValidationCallback = origCallback
        End SyncLock
        ' Disposing the message closes the streams of the attached files.
        scClient.Dispose()
        mmMessage.Dispose()
    End Sub

    '''
    ''' Test
    '''
    Public Shared Sub Test(ByVal strServer As String, _
                           ByVal intPort As Integer, _
                           ByVal blnUseSsl As Boolean, _
                           ByVal strUsername As String, _
                           ByVal strPassword As String, _
                           ByVal strFrom As String, _
                           ByVal strTo As String, _
                           ByVal strSubject As String, _
                           ByVal strBody As String)
        ' construct the basics
        Dim mmMessage As MailMessage = New MailMessage
        mmMessage.From = New MailAddress(strFrom)
        mmMessage.To.Add(strTo)
        mmMessage.Subject = strSubject
        mmMessage.Body = strBody
        mmMessage.IsBodyHtml = False

        ' construct smtp client
        Dim scClient As SmtpClient = New SmtpClient(strServer, intPort)
        scClient.Credentials = New NetworkCredential(strUsername, strPassword)

        ' start tls / SSL encryption (should be set to SSL unless on localhost, daft but this is the state of things)
        scClient.EnableSsl = blnUseSsl

        ' set certificate callback for just a moment then send the message
        SyncLock m_objSyncObject
            Dim origCallback As System.Net.Security.RemoteCertificateValidationCallback = System.Net.ServicePointManager.ServerCertificateValidationCallback
            System.Net.ServicePointManager.ServerCertificateValidationCallback = Function(s As Object, certificate As System.Security.Cryptography.X509Certificates.X509Certificate, chain As System.Security.Cryptography.X509Certificates.X509Chain, sslPolicyErrors As System.Net.Security.SslPolicyErrors) sslPolicyErrors = System.Net.Security.SslPolicyErrors.None
            scClient.Send(mmMessage)
            System.Net.ServicePointManager.ServerCertificateValidationCallback = origCallback
        End SyncLock
    End Sub

End Class
