' Drives startup: it loads and rewrites the settings, opens file logging, runs first-time
' configuration when needed, and then either shows the main window or runs an unattended
' aggregation chosen by command-line switches. In an unattended run an AggregatorProcessor
' generates the AIF output, and every query event it raises is answered with acceptance. The
' result becomes an XML report that is e-mailed to the fail or success address. Settings is shared
' module state that other code reads, and it must be loaded before the log listener is created,
' because the listener takes its level from it.
Imports Valtatia.Logging

Public Module modMain
    ''' <summary>
    ''' Read project-wide without qualification, for example by KnownDeviceManager for its device
    ''' list.
    ''' </summary>
    Friend Settings As clsSettings
    Private m_flFileLogging As FileLogListener

    ''' <summary>
    ''' WithEvents lets the Handles clauses at the end of the module attach to whichever processor
    ''' ProcessAggregation assigns here.
    ''' </summary>
    Private WithEvents m_apProcessor As AggregatorProcessor

    Private Enum RunMode
        Desktop
        AutoIntermediate
        AutoFinal
    End Enum

    <STAThread>
    Public Sub Main()
        ' The run mode is worked out first but only acted on after settings, logging and
        ' configuration are in place.
        Dim rmRunMode As RunMode = ParseCommandLine()

        System.Windows.Forms.Application.EnableVisualStyles()

        ' Settings are written back straight after loading. A failure here is logged once the
        ' log is open, and startup carries on.
        Dim exSettings As Exception = Nothing
        Try
            Settings = clsSettings.LoadSettings()
            Settings.SaveSettings()
        Catch ex As Exception
            exSettings = ex
        End Try

        ' Log files go to a Logs subfolder of the settings folder, at the level stored in
        ' Settings.
        m_flFileLogging = New FileLogListener(Settings.LoggingLevel, System.IO.Path.Combine(clsSettings.SettingsFolder, "Logs"), "AifAggregatorLog")
        Log.AddListener(m_flFileLogging)
        ' The settings error can only be reported now, because no listener existed when it was
        ' caught.
        If exSettings IsNot Nothing Then Log.LogError("Settings could not be saved.", exSettings, "Main")

        Log.LogInfo("Aggregator starting up.", "Main")
        Log.LogInfo("Version: " & My.Application.Info.Version.ToString, "Main")

        ' If not configured, run the configuration now.
        If Not Settings.Configured Then
            Log.LogInfo("Performing initial configuration.", "Main")
            Using fmConfig As New frmSettings()
                If fmConfig.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    Log.LogInfo("Configuration cancelled. Closing app.", "Main")
                    Exit Sub
                End If
            End Using
        End If

        Select Case rmRunMode
            Case RunMode.Desktop
                Try
                    Using fmMain As New frmMain()
                        Log.LogInfo("Starting main window.", "Main")
                        System.Windows.Forms.Application.Run(fmMain)
                        Log.LogInfo("Main window closed. Application exited.", "Main")
                    End Using
                Catch ex As Exception
                    ' Main returns after this, so the program ends.
                    Log.LogFatal("Fatal uncaught error. Application killed.", ex, "Main")
                End Try

            Case RunMode.AutoIntermediate
                ProcessAggregation(False)

            Case RunMode.AutoFinal
                ProcessAggregation(True)
        End Select
    End Sub

    ''' <summary>
    ''' Skips element 0, the program path, and scans the rest; each /auto or -auto, in any case,
    ''' consumes the next argument if there is one. For example, "app.exe /AUTO f" gives three
    ''' elements: intRemaining falls from 2 to 1 on reading "/AUTO", so "f" is checked and AutoFinal
    ''' results. With a lone "-auto", intRemaining is 0 and the mode stays Desktop.
    ''' </summary>
    Private Function ParseCommandLine() As RunMode
        Dim strArgs As String() = System.Environment.GetCommandLineArgs()
        Dim strArg As String
        Dim intPos As Integer
        Dim intRemaining As Integer

        Dim rmRunMode As RunMode = RunMode.Desktop

        intPos = 1
        ' intRemaining counts the arguments not yet read and is kept in step with intPos.
        intRemaining = strArgs.Length - 1
        While intPos < strArgs.Length
            strArg = strArgs(intPos)
            intRemaining -= 1
            intPos += 1

            ' If in automatic mode:
            If (strArg.ToLower = "/auto") OrElse (strArg.ToLower = "-auto") Then
                ' Guards the look-ahead so strArgs(intPos) is never read past the end.
                If intRemaining >= 1 Then
                    ' See if the next argument specifies whether intermediate or final mode.
                    If strArgs(intPos).ToLower = "i" Then
                        rmRunMode = RunMode.AutoIntermediate
                    ElseIf strArgs(intPos).ToLower = "f" Then
                        rmRunMode = RunMode.AutoFinal
                    End If
                    ' The following argument is consumed even when it is neither i nor f, leaving
                    ' the mode unchanged; a later switch overrides an earlier one.
                    intRemaining -= 1
                    intPos += 1
                End If
            End If

        End While

        Return rmRunMode
    End Function

    ''' <summary>
    ''' blnIsFinal selects final rather than intermediate generation and is carried through to the
    ''' report's Type element.
    ''' </summary>
    Private Sub ProcessAggregation(blnIsFinal As Boolean)
        Dim gaiResult As GenerateAifResult

        ' Create the new processor.
        m_apProcessor = New AggregatorProcessor()

        Try
            ' Run the whole thing.
            gaiResult = m_apProcessor.GenerateAif(blnIsFinal)
        Catch ex As Exception
            ' This would be unusual. GenerateAif should take care of catching all exceptions internally.
            Log.LogFatal("Fatal error during automatic processing of AIF files.", ex, "ProcessAggregation")
            Exit Sub
        End Try

        ' Reached only when GenerateAif returned, so a thrown run sends no e-mail.
        SendEmail(gaiResult, blnIsFinal)
    End Sub

    Private Sub SendEmail(garResult As GenerateAifResult, blnIsFinal As Boolean)
        Try
            ' First create the email.
            Dim blnHasFails As Boolean = (garResult.BadFiles.Count > 0) OrElse (garResult.FailCount > 0)
            ' The e-mail is rendered from the XML document below using the Report.xslt template.
            Dim eMail As clsEmail = New clsEmail("Report.xslt")

            ' Create the XElement for files that failed.
            Dim eleBadFiles As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("BadFiles")
            For Each bfBadFile In garResult.BadFiles
                eleBadFiles.Add(New System.Xml.Linq.XElement("File",
                                                            New System.Xml.Linq.XElement("FileName", bfBadFile.FileName),
                                                            New System.Xml.Linq.XElement("FailureReason", bfBadFile.FailureReason)))
            Next bfBadFile
            ' Create the XElement for new devices encountered.
            Dim eleNewDevices As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("NewDevices")
            For Each strDevice In garResult.NewDevices
                eleNewDevices.Add(New System.Xml.Linq.XElement("Device", strDevice))
            Next strDevice
            ' Create the XElement for devices accepted.
            Dim eleAcceptedDevices As System.Xml.Linq.XElement = New System.Xml.Linq.XElement("AcceptedDevices")
            For Each strDevice In garResult.AcceptedDevices
                eleAcceptedDevices.Add(New System.Xml.Linq.XElement("Device", strDevice))
            Next strDevice

            ' Now create the other statistics XElements.
            Dim xdDocument As New System.Xml.Linq.XDocument(
                New System.Xml.Linq.XElement("Email",
                                            New System.Xml.Linq.XElement("Stats",
                                                                         New System.Xml.Linq.XElement("Type", If(blnIsFinal, "F", "I")),
                                                                         New System.Xml.Linq.XElement("SuccessCount", garResult.SuccessCount),
                                                                         New System.Xml.Linq.XElement("FailCount", garResult.FailCount)),
                                            New System.Xml.Linq.XElement("FailCounts",
                                                                         New System.Xml.Linq.XElement("General", garResult.FailCountGeneral),
                                                                         New System.Xml.Linq.XElement("OpenFile", garResult.FailCountOpenFile),
                                                                         New System.Xml.Linq.XElement("LoadFile", garResult.FailCountLoadFile),
                                                                         New System.Xml.Linq.XElement("Signature", garResult.FailCountSignature),
                                                                         New System.Xml.Linq.XElement("RecordNumber", garResult.FailCountRecordNumber),
                                                                         New System.Xml.Linq.XElement("SerialNumber", garResult.FailCountSerialNumber)),
                                            eleBadFiles,
                                            eleNewDevices,
                                            eleAcceptedDevices))
            eMail.SetDataSource(xdDocument)

            ' Now send the email if relevant.
            If blnHasFails AndAlso Not String.IsNullOrEmpty(Settings.EMailFail) Then
                eMail.Send(Settings.EMailFail)
            ElseIf Not blnHasFails AndAlso Not String.IsNullOrEmpty(Settings.EMailSuccess) Then
                eMail.Send(Settings.EMailSuccess)
            End If
        Catch ex As Exception
            ' Building and sending errors are logged, not rethrown, so an automatic run still ends
            ' normally.
            Log.LogError("Failed to send report e-mail.", ex, "SendEmail")
        End Try
    End Sub

    ''' <summary>
    ''' Each query raised by the processor is answered by setting Accept to True, so an unattended
    ''' run never waits on a decision about bad files, new devices or problem cheques.
    ''' </summary>
    Private Sub m_apProcessor_BadFileQuery(sender As Object, e As BadFileQueryEventArgs) Handles m_apProcessor.BadFileQuery
        e.Accept = True
    End Sub

    Private Sub m_apProcessor_NewDevicesQuery(sender As Object, e As NewDevicesQueryEventArgs) Handles m_apProcessor.NewDevicesQuery
        e.Accept = True
    End Sub

    Private Sub m_apProcessor_ProblemChequesReview(sender As Object, e As ProblemChequesReviewEventArgs) Handles m_apProcessor.ProblemChequesReview
        e.Accept = True
    End Sub
End Module
