''' <summary>
''' Runs the built program unattended and calls the mail helpers, catching each message on a local
''' SMTP listener to check its recipients, subject, body and attachments. RunProgram starts
''' AifAggregator.exe under mono from the test output folder. UseSmtp points the settings at the
''' listener and saves them before each run, because the program runs as its own process and only
''' sees what was saved. A failed run sends its report to the failure address instead of the success
''' list.
''' </summary>
<Collection("Machine settings")>
Public Class EmailTests

    ''' <summary>
    ''' Starts the built program with these arguments, as the README's unattended command does.
    ''' </summary>
    Private Shared Function RunProgram(ParamArray astrArgs As String()) As Process
        Dim strExe As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AifAggregator.exe")
        ' Only the exe path is quoted; the other arguments are joined with single spaces, so none
        ' of them may contain a space.
        Return Process.Start(New ProcessStartInfo("mono", """" & strExe & """ " & String.Join(" ", astrArgs)) With {.UseShellExecute = False})
    End Function

    Private Shared Sub UseSmtp(ByVal scServer As SmtpCatcher)
        Settings.SMTPHost = "127.0.0.1"
        Settings.SMTPPort = scServer.Port
        ' Two success addresses joined by a semicolon, which the first test expects as two
        ' recipients in this order.
        Settings.EMailSuccess = "ops@example.com;boss@example.com"
        Settings.EMailFail = "fail@example.com"
        Settings.SaveSettings()
    End Sub

    <Fact>
    Public Sub Unattended_run_mails_the_report_to_the_success_or_the_failure_address()
        Using bench As New TestBench
            bench.AddBalancedPair("DEV1.1", "DEV1.2")
            Dim scServer As New SmtpCatcher
            UseSmtp(scServer)

            ' WaitForExit returns False if the program is still running after 60 seconds, failing
            ' the test instead of hanging it.
            Assert.True(RunProgram("/auto", "i").WaitForExit(60000))

            Dim strMessage As String = scServer.Message()
            Assert.Equal({"ops@example.com", "boss@example.com"}, scServer.Recipients)
            ' Two balanced cheques give 2 processed and 0 failed, so the report goes to both
            ' success addresses.
            Assert.Contains("Subject: AIF Aggregator Intermediate run: 2 cheques processed, 0 failed", strMessage)
            Assert.Contains("Cheques processed: 2", strMessage)
            Assert.EndsWith("_I.zip", bench.Files("output").Single())
            ' Reloading the settings from disk shows the unattended run accepted and saved the new
            ' device DEV1.
            Assert.Equal({"DEV1"}, clsSettings.LoadSettings().KnownDevices.Select(Function(kd) kd.Serial))

            bench.AddBalancedPair("DEV1.3", "DEV1.4")
            ' The unreadable file is one failure, which sends the second report to the failure
            ' address alone.
            File.WriteAllText(Path.Combine(Settings.PickUpFolder, "broken.xml"), "not xml")
            ' A fresh listener, so the second run's message is read apart from the first.
            scServer = New SmtpCatcher
            UseSmtp(scServer)

            Assert.True(RunProgram("/auto", "i").WaitForExit(60000))

            strMessage = scServer.Message()
            Assert.Equal({"fail@example.com"}, scServer.Recipients)
            Assert.Contains("2 cheques processed, 1 failed", strMessage)
            Assert.Contains("broken.xml", strMessage)
            Assert.Contains("Failed to parse file", strMessage)
        End Using
    End Sub

    <Fact>
    Public Sub Command_line_chooses_unattended_or_desktop_mode()
        Using bench As New TestBench
            bench.AddBalancedPair("DEV1.1", "DEV1.2")
            Settings.SaveSettings()

            ' The switch is taken as -AUTO in capitals and F as the mode, and the run writes a
            ' final upload.
            Assert.True(RunProgram("-AUTO", "F").WaitForExit(60000))
            Assert.EndsWith("_F.zip", bench.Files("output").Single())

            bench.AddCheque("DEV1.3", 5D)
            ' A bare /auto and /auto with an unknown mode both open the desktop window instead of
            ' processing.
            For Each astrArgs As String() In {({"/auto"}), ({"/auto", "x"})}
                ' The log length is noted first, so only lines written after this start are
                ' searched.
                Dim lngStart As Long = MachineLog.Length()
                Using pProgram As Process = RunProgram(astrArgs)
                    Dim swWait As Stopwatch = Stopwatch.StartNew()
                    ' Polls every 200 ms for up to 30 seconds for the main window's log line.
                    While Not MachineLog.Since(lngStart).Contains("Starting main window.") AndAlso swWait.ElapsedMilliseconds < 30000
                        Threading.Thread.Sleep(200)
                    End While
                    ' The program must still be running in its window, and it is then killed so
                    ' the loop can go on.
                    Assert.False(pProgram.HasExited)
                    pProgram.Kill()
                End Using
                Assert.Contains("Starting main window.", MachineLog.Since(lngStart))
            Next
            ' The cheque added before these starts is still waiting, so neither start processed
            ' anything.
            Assert.Equal({"DEV1_3.xml"}, bench.Files("pickup"))
        End Using
    End Sub

    <Fact>
    Public Sub Test_message_and_a_report_template_in_the_settings_folder()
        Dim scServer As New SmtpCatcher
        ' The test message is sent straight to the listener with its own host and port, without
        ' using the saved settings.
        clsEmail.Test("127.0.0.1", scServer.Port, False, "user", "pass", "aif@example.com", "ops@example.com", "SMTP test", "It works.")
        Dim strMessage As String = scServer.Message()
        Assert.Equal({"ops@example.com"}, scServer.Recipients)
        Assert.Contains("Subject: SMTP test", strMessage)
        Assert.Contains("It works.", strMessage)

        Dim strTemplates As String = Path.Combine(clsSettings.SettingsFolder, "Templates")
        ' The folder is removed afterwards only if it did not exist, so a real templates folder on
        ' the machine is kept.
        Dim blnHadTemplates As Boolean = Directory.Exists(strTemplates)
        Directory.CreateDirectory(strTemplates)
        Dim astrOurs As String() = {Path.Combine(strTemplates, "Report.xslt"), Path.Combine(strTemplates, "logo.png"), Path.Combine(strTemplates, "notes.txt")}
        Try
            ' The stylesheet calls the urn:XsltExtensions functions: SetSubject sets the subject
            ' from the data, AttachFile attaches notes.txt, and InlineImage embeds logo.png, whose
            ' output is left unescaped so its img tag reaches the HTML.
            File.WriteAllText(astrOurs(0),
                "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"" xmlns:ext=""urn:XsltExtensions"">" &
                "<xsl:output method=""html""/><xsl:template match=""/Email"">" &
                "<xsl:value-of select=""ext:SetSubject(concat('Custom ', Stats/SuccessCount))""/>" &
                "<xsl:value-of select=""ext:AttachFile('notes.txt', 'notes.txt')""/>" &
                "<html><body><xsl:value-of disable-output-escaping=""yes"" select=""ext:InlineImage('logo.png', 'Logo')""/></body></html>" &
                "</xsl:template></xsl:stylesheet>")
            Using bmp As New Bitmap(20, 10)
                bmp.Save(astrOurs(1), Imaging.ImageFormat.Png)
            End Using
            File.WriteAllText(astrOurs(2), "notes")
            Using bench As New TestBench
                scServer = New SmtpCatcher
                UseSmtp(scServer)
                ' The template is given by file name only, and the test expects clsEmail to find
                ' it in the settings Templates folder.
                Dim eMail As New clsEmail("Report.xslt")
                ' SuccessCount 4 feeds the concat in the stylesheet, so the subject must read
                ' "Custom 4".
                eMail.SetDataSource(New XDocument(New XElement("Email", New XElement("Stats", New XElement("SuccessCount", 4)))))
                eMail.Send(Settings.EMailFail)
            End Using

            strMessage = scServer.Message()
            Assert.Contains("Subject: Custom 4", strMessage)
            Assert.Contains("filename=notes.txt", strMessage)
            ' The inline image is referenced by a cid link and sent as a PNG part.
            Assert.Contains("<img src=""cid:", strMessage)
            Assert.Contains("image/png", strMessage)
        Finally
            ' Runs even when an assertion fails, so the test's files never remain in the shared
            ' templates folder.
            For Each strFile As String In astrOurs
                File.Delete(strFile)
            Next
            If Not blnHadTemplates Then Directory.Delete(strTemplates)
        End Try
    End Sub
End Class
