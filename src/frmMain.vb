' Main window that drives cheque aggregation. Two buttons run the processor's GenerateAif on a
' background task, in intermediate or final mode, and report the success and failure counts it
' returns. While that task runs, the processor raises query and review events on its own thread.
' The handlers here move each one onto the UI thread with Invoke, show a modal dialog, and write
' the operator's answer back into the event arguments before the worker goes on. Status events go
' through UpdateStatus, which posts to the UI thread without blocking. The menus open the settings
' and device list forms, and a cheque viewer that saves the pick-up files back again.
Imports System.IO
Imports System.Runtime.CompilerServices
Imports Valtatia.Logging
Imports System.Threading.Tasks

''' <summary>
''' Holds one processor for the form's lifetime. Because it is declared WithEvents, the Handles
''' clauses below subscribe to its events, and both generate buttons share the same instance.
''' </summary>
Public Class frmMain
    ''' <summary>
    ''' Aggregator processor
    ''' </summary>
    Private WithEvents m_apProcessor As New AggregatorProcessor

    ''' <summary>
    ''' <see cref="frmMain_Load(System.Object, System.EventArgs)"/>
    ''' </summary>
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' The title carries the application's assembly version as read from My.Application.Info.
        Me.Text = "AIF Aggregator " & My.Application.Info.Version.ToString

        Log.LogDebug("Main form loaded.", "frmMain_Load")
    End Sub

    ''' <summary>
    ''' Launch cheque viewer form
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Sub mnuFileChequeViewer_Click(sender As System.Object, e As System.EventArgs) Handles mnuFileChequeViewer.Click
        ' Holds only the entries that pass the check below, so any file that fails is left out of
        ' both the viewer and the save-back.
        Dim lstEntries As New List(Of AifEntry)

        ' Only pick-up files that load and pass the signature check are shown, so a tampered file
        ' is never signed again on Accept.
        For Each strFile As String In Directory.GetFiles(Settings.PickUpFolder, "*.xml")
            ' A failure to read, parse or check one file is caught for that file alone, so one bad
            ' file does not stop the rest from loading.
            Try
                ' Only the bare file name is kept as the entry's source, and the save-back later
                ' joins it to the pick-up folder again. For example, a.xml found in the pick-up
                ' folder is stored as a.xml and rewritten to PickUpFolder\a.xml.
                Dim aeEntry As AifEntry = AifEntry.LoadIntermediateString(File.ReadAllText(strFile), Path.GetFileName(strFile))
                If aeEntry.CheckSignature Then lstEntries.Add(aeEntry)
            Catch ex As Exception
                ' Skipped files are logged at debug level only and the operator is not told.
                Log.LogDebug("Cheque viewer skipped " & strFile & ": " & ex.Message, "mnuFileChequeViewer_Click")
            End Try
        Next

        ' Using disposes the viewer once it closes, whichever way it was closed.
        Using frm = New frmChequeViewer
            frm.AifEntries = lstEntries
            ' On any result other than OK nothing is written, so the pick-up files stay as they
            ' were.
            If frm.ShowDialog(Me) = DialogResult.OK Then
                ' Each cheque goes back over its own file, signed again, so a repair reaches the
                ' next generation.
                For Each aeEntry As AifEntry In lstEntries
                    ' Every listed entry is saved, whether it was edited or not, and overwrites
                    ' the file it was read from. An exception here is not caught inside this loop.
                    aeEntry.SaveIntermediate(Path.Combine(Settings.PickUpFolder, aeEntry.FileSource))
                Next
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Exit application
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Sub tsmiFileExit_Click(sender As System.Object, e As System.EventArgs) Handles tsmiFileExit.Click
        Log.LogDebug("Main form closing from File->Exit menu.", "tsmiFileExit_Click")
        Me.Close()
    End Sub

    ''' <summary>
    ''' Show configuration
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Sub tsmiConfigurationSettings_Click(sender As System.Object, e As System.EventArgs) Handles tsmiConfigurationSettings.Click
        Log.LogDebug("Showing configuration form.", "tsmiConfigurationSettings_Click")
        ' Shown modally, so the second log line is written only after the settings form has
        ' closed.
        Using frm = New frmSettings
            frm.ShowDialog(Me)
        End Using
        Log.LogDebug("Configuration form closed.", "tsmiConfigurationSettings_Click")
    End Sub

    ''' <summary>
    ''' Show device list
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Sub mnuConfigurationDevices_Click(sender As System.Object, e As System.EventArgs) Handles mnuConfigurationDevices.Click
        Log.LogDebug("Showing known devices form.", "mnuConfigurationDevices_Click")
        ' Modal like the settings form, so the handler waits here until the device list closes.
        Using frm = New frmDeviceList
            frm.ShowDialog(Me)
        End Using
        Log.LogDebug("Known devices form closed.", "mnuConfigurationDevices_Click")
    End Sub

    ''' <summary>
    ''' Handle bad file query from <see cref="m_apProcessor"/>
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Routed event arguments</param>
    Private Sub m_apProcessor_BadFileQuery(sender As Object, e As BadFileQueryEventArgs) Handles m_apProcessor.BadFileQuery
        ' Raised on the worker thread that runs GenerateAif, so the dialog is built and shown on
        ' the UI thread through Invoke. Invoke blocks until the lambda returns, which keeps the
        ' processor waiting for the operator. The bad-file list is passed as the Invoke argument,
        ' and the DialogResult comes back as an Object, hence the CInt.
        If CInt(Me.Invoke(Function(lstBadFiles As List(Of BadAifFile))
                              Using frm As New frmBadFiles
                                  frm.BadFiles = lstBadFiles
                                  Return frm.ShowDialog(Me)
                              End Using
                          End Function, e.BadFiles)) = DialogResult.OK Then
            ' Only OK accepts. Cancel, or closing the dialog any other way, sets Accept to False.
            e.Accept = True
        Else
            e.Accept = False
        End If
    End Sub

    ''' <summary>
    ''' Handle new devices query from <see cref="m_apProcessor"/>
    ''' </summary>
    Private Sub m_apProcessor_NewDevicesQuery(sender As Object, e As NewDevicesQueryEventArgs) Handles m_apProcessor.NewDevicesQuery
        Dim lstSerials As List(Of String)

        ' Uses the same marshalling as the bad-file query. The UI-thread lambda returns the
        ' approved serials on OK and Nothing otherwise, and Invoke hands that value back to this
        ' handler on the worker thread.
        lstSerials = Me.Invoke(Function(lstSerialsIn As List(Of String))
                                   Log.LogDebug("Querying operator for new devices.", "m_apProcessor_NewDevicesQuery")
                                   Using frm As New frmNewDevices
                                       frm.SerialsIn = lstSerialsIn
                                       If frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then
                                           Log.LogDebug("Operator approved " & frm.SerialsOut.Count & " new devices: " & String.Join(", ", frm.SerialsOut), "m_apProcessor_NewDevicesQuery")

                                           Return frm.SerialsOut
                                       Else
                                           Log.LogDebug("Operator cancelled new devices form.", "m_apProcessor_NewDevicesQuery")

                                           Return Nothing
                                       End If
                                   End Using
                               End Function, e.NewDeviceSerials)

        ' Nothing means the operator cancelled. The incoming list is then left untouched and
        ' Accept is False.
        If lstSerials IsNot Nothing Then
            ' The approved serials replace the contents of the list held by the event arguments,
            ' not the list reference itself. This way the processor reads the choice through the
            ' same object it raised. For example, an incoming list A, B, C with A and C approved
            ' ends as A, C.
            e.NewDeviceSerials.Clear()
            e.NewDeviceSerials.AddRange(lstSerials)
            e.Accept = True
        Else
            e.Accept = False
        End If
    End Sub

    ''' <summary>
    ''' Handle problem cheques review from <see cref="m_apProcessor"/>
    ''' </summary>
    ''' <param name="sender">Sender of event</param>
    ''' <param name="e">Event arguments</param>
    Private Sub m_apProcessor_ProblemChequesReview(sender As Object, e As ProblemChequesReviewEventArgs) Handles m_apProcessor.ProblemChequesReview
        ' The lambda takes no argument and reaches e.ProblemEntries through the closure. Invoke
        ' returns the Boolean result of the OK test as an Object, which becomes Accept.
        e.Accept = Me.Invoke(Function()
                                 Using frm As New frmHandleProblemCheques
                                     frm.ProblemEntries = e.ProblemEntries
                                     Return frm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK
                                 End Using
                             End Function)
    End Sub

    ''' <summary>
    ''' Handle status update from <see cref="m_apProcessor"/>
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Event arguments</param>
    Private Sub m_apProcessor_StatusUpdated(sender As Object, e As StatusUpdatedEventArgs) Handles m_apProcessor.StatusUpdated
        ' Forwards to UpdateStatus, which does its own thread switch, so this handler can run on
        ' the worker thread.
        UpdateStatus(e.StatusText, e.ProgressStep, e.ProgressMax, e.Marquee)
    End Sub

    ''' <summary>
    ''' Its signature matches UpdateStatus, so BeginInvoke can call that method again on the UI
    ''' thread with the same four arguments.
    ''' </summary>
    Private Delegate Sub UpdateStatusDelegate(ByVal strStatus As String, ByVal intProgress As Integer, ByVal intTotal As Integer, ByVal blnMarquee As Boolean)

    ''' <summary>
    ''' Update progress bar and status text
    ''' </summary>
    ''' <param name="strStatus">Status text</param>
    ''' <param name="intProgress">Progress amount</param>
    ''' <param name="intTotal">Total amount of progress for step</param>
    ''' <param name="blnMarquee">Value indicating that progress should be indeterminate</param>
    Private Sub UpdateStatus(ByVal strStatus As String, ByVal intProgress As Integer, ByVal intTotal As Integer, Optional ByVal blnMarquee As Boolean = False)
        ' From a worker thread the call is posted with BeginInvoke and returns at once, so status
        ' reporting never waits on the UI. The posted call runs this method again on the UI
        ' thread, where InvokeRequired is False.
        If InvokeRequired Then
            BeginInvoke(New UpdateStatusDelegate(AddressOf UpdateStatus), strStatus, intProgress, intTotal, blnMarquee)
        Else
            ' The order matters because a ProgressBar throws when Value is set outside Minimum to
            ' Maximum. When the bar is past the new total, Value is lowered first: at 50 of 100, a
            ' call with (0, 1) sets Value to 0 and then Maximum to 1. Otherwise Maximum is set
            ' first: at 2 of 5, a call with (7, 10) sets Maximum to 10 and then Value to 7, where
            ' the reverse order would throw.
            If pbProgress.Value > intTotal Then
                pbProgress.Value = intProgress
                pbProgress.Maximum = intTotal
            Else
                pbProgress.Maximum = intTotal
                pbProgress.Value = intProgress
            End If

            ' Marquee animates regardless of Value, so the numbers passed with it only matter once
            ' the style goes back to Blocks.
            If blnMarquee Then
                pbProgress.Style = ProgressBarStyle.Marquee
            Else
                pbProgress.Style = ProgressBarStyle.Blocks
            End If
            tsslStatus.Text = strStatus
        End If
    End Sub

    ''' <summary>
    ''' Generate intermediate AIF file when button clicked (intermediate files can not be processed by device)
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Async Sub butGenerateIntermediate_Click(sender As Object, e As EventArgs) Handles butGenerateIntermediate.Click
        Dim gaifGenerateResult As GenerateAifResult
        Log.LogInfo("Beginning intermediate AIF generation.", "butGenerateIntermediate_Click")

        ' The menu and layout stay disabled for the whole run, so no second generation or menu
        ' dialog can start while the worker uses the processor. The Finally block turns both back
        ' on whatever happens.
        msMenu.Enabled = False
        tlpLayout.Enabled = False

        ' Puts the bar back to Normal, because a cancelled run sets it to Errored below.
        SetState(pbProgress, ProgressBarState.Normal)

        Try
            ' GenerateAif(False) runs off the UI thread, so the form stays responsive while the
            ' processor's events show their dialogs. Await resumes on the UI thread, so the
            ' message boxes and control updates below need no marshalling.
            gaifGenerateResult = Await Task.Run(Function() m_apProcessor.GenerateAif(False))

            ' A Nothing result is treated as the operator cancelling. Otherwise the two counts
            ' pick one of four outcomes: 5 and 0 is complete, 5 and 2 is complete with errors, 0
            ' and 2 is failed, and 0 and 0 means nothing to process.
            If gaifGenerateResult IsNot Nothing Then
                If gaifGenerateResult.SuccessCount > 0 AndAlso gaifGenerateResult.FailCount = 0 Then
                    Log.LogInfo("Intermediate AIF generation successful.", "butGenerateIntermediate_Click")
                    Log.LogInfo("Processed " & gaifGenerateResult.SuccessCount & " cheques.", "butGenerateIntermediate_Click")

                    ' The values (0, 1) leave an empty determinate bar, and leaving out blnMarquee
                    ' switches any marquee back to blocks.
                    UpdateStatus("Complete", 0, 1)
                    If MsgBox(gaifGenerateResult.SuccessCount & " cheques processed successfully." & vbNewLine & vbNewLine & "Do you want to open the destination folder now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Complete") = MsgBoxResult.Yes Then
                        ' Explorer's /select switch opens the containing folder with the generated
                        ' file highlighted. The path is quoted so that spaces in it survive.
                        Process.Start("explorer.exe", "/select,""" & gaifGenerateResult.AifFilePath & """")
                    End If
                ElseIf gaifGenerateResult.SuccessCount > 0 AndAlso gaifGenerateResult.FailCount > 0 Then
                    Log.LogInfo("Intermediate AIF generation succeeded, with errors.", "butGenerateIntermediate_Click")
                    Log.LogInfo("Successful cheques: " & gaifGenerateResult.SuccessCount & ".", "butGenerateIntermediate_Click")
                    Log.LogInfo("Failed cheques: " & gaifGenerateResult.FailCount & ".", "butGenerateIntermediate_Click")
                    ' Failure reasons are joined with spaces for the single log line, but with
                    ' line breaks for the message box below.
                    Log.LogInfo("Failure reasons: " & String.Join(" ", gaifGenerateResult.GetGenerationErrors), "butGenerateIntermediate_Click")

                    UpdateStatus("Complete, with errors (" & gaifGenerateResult.FailCount & " failed)", 0, 1)
                    If MsgBox(gaifGenerateResult.SuccessCount & " cheques processed successfully." & vbNewLine & vbNewLine & "WARNING: " & gaifGenerateResult.FailCount & " cheques failed to process." & vbNewLine & String.Join(vbNewLine, gaifGenerateResult.GetGenerationErrors) & vbNewLine & vbNewLine & "Do you want to open the destination folder now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Complete With Errors") = MsgBoxResult.Yes Then
                        Process.Start("explorer.exe", "/select,""" & gaifGenerateResult.AifFilePath & """")
                    End If
                ElseIf gaifGenerateResult.SuccessCount = 0 AndAlso gaifGenerateResult.FailCount > 0 Then
                    Log.LogInfo("Intermediate AIF generation failed.", "butGenerateIntermediate_Click")
                    Log.LogInfo("Failed cheques: " & gaifGenerateResult.FailCount & ".", "butGenerateIntermediate_Click")
                    Log.LogInfo("Failure reasons: " & String.Join(" ", gaifGenerateResult.GetGenerationErrors), "butGenerateIntermediate_Click")


                    UpdateStatus("No cheques processed (" & gaifGenerateResult.FailCount & " failed)", 0, 1)
                    ' No folder offer here, since nothing succeeded.
                    MsgBox("Failed to process " & gaifGenerateResult.FailCount & " cheques." & vbNewLine & vbNewLine & String.Join(vbNewLine, gaifGenerateResult.GetGenerationErrors), MsgBoxStyle.Critical, "Failed")
                Else
                    Log.LogInfo("Intermediate AIF generation completed, but no cheques were processed.", "butGenerateIntermediate_Click")

                    UpdateStatus("Complete", 0, 1)
                    MsgBox("Processing complete. No cheques to process.", MsgBoxStyle.Information, "Complete")
                End If
            Else
                Log.LogInfo("Operator cancelled intermediate AIF generation.", "butGenerateIntermediate_Click")
                ' This path shows a message box, unlike the OperationCanceledException path below.
                MsgBox("Operation cancelled", MsgBoxStyle.Information, "Cancelled")
                UpdateStatus("Cancelled", 0, 1)
            End If
        Catch ex As OperationCanceledException
            ' A cancellation thrown out of the worker marks the bar Errored and sets the status
            ' only. No message box is shown.
            SetState(pbProgress, ProgressBarState.Errored)
            UpdateStatus("User cancelled", 0, 1)
        Catch ex As Exception
            ' Any other exception from GenerateAif comes back through Await here, and is shown
            ' both in the status strip and in a message box.
            UpdateStatus("Error: " + ex.Message, 0, 1)
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            ' Runs on every path, including exceptions, so the form is never left disabled after a
            ' run.
            msMenu.Enabled = True
            tlpLayout.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Generate final AIF file when button clicked (final files *may* be processed by device)
    ''' </summary>
    ''' <param name="sender">Sender of routed event</param>
    ''' <param name="e">Arguments</param>
    Private Async Sub butGenerateFinal_Click(sender As Object, e As EventArgs) Handles butGenerateFinal.Click
        ' Same flow as the intermediate button, except that GenerateAif gets True.
        Dim gaifGenerateResult As GenerateAifResult
        Log.LogInfo("Beginning final AIF generation.", "butGenerateFinal_Click")

        msMenu.Enabled = False
        tlpLayout.Enabled = False

        SetState(pbProgress, ProgressBarState.Normal)

        Try
            ' True asks the processor for final output. The returned counts and the Nothing case
            ' are read exactly as in the intermediate handler.
            gaifGenerateResult = Await Task.Run(Function() m_apProcessor.GenerateAif(True))

            If gaifGenerateResult IsNot Nothing Then
                If gaifGenerateResult.SuccessCount > 0 AndAlso gaifGenerateResult.FailCount = 0 Then
                    Log.LogInfo("Intermediate AIF generation successful.", "butGenerateFinal_Click")
                    Log.LogInfo("Processed " & gaifGenerateResult.SuccessCount & " cheques.", "butGenerateFinal_Click")

                    UpdateStatus("Complete", 0, 1)
                    If MsgBox(gaifGenerateResult.SuccessCount & " cheques processed successfully." & vbNewLine & vbNewLine & "Do you want to open the destination folder now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Information, "Complete") = MsgBoxResult.Yes Then
                        Process.Start("explorer.exe", "/select,""" & gaifGenerateResult.AifFilePath & """")
                    End If
                ElseIf gaifGenerateResult.SuccessCount > 0 AndAlso gaifGenerateResult.FailCount > 0 Then
                    Log.LogInfo("Intermediate AIF generation succeeded, with errors.", "butGenerateFinal_Click")
                    Log.LogInfo("Successful cheques: " & gaifGenerateResult.SuccessCount & ".", "butGenerateFinal_Click")
                    Log.LogInfo("Failed cheques: " & gaifGenerateResult.FailCount & ".", "butGenerateFinal_Click")
                    Log.LogInfo("Failure reasons: " & String.Join(" ", gaifGenerateResult.GetGenerationErrors), "butGenerateFinal_Click")

                    UpdateStatus("Complete, with errors (" & gaifGenerateResult.FailCount & " failed)", 0, 1)
                    If MsgBox(gaifGenerateResult.SuccessCount & " cheques processed successfully." & vbNewLine & vbNewLine & "WARNING: " & gaifGenerateResult.FailCount & " cheques failed to process." & vbNewLine & String.Join(vbNewLine, gaifGenerateResult.GetGenerationErrors) & vbNewLine & vbNewLine & "Do you want to open the destination folder now?", MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation, "Complete With Errors") = MsgBoxResult.Yes Then
                        Process.Start("explorer.exe", "/select,""" & gaifGenerateResult.AifFilePath & """")
                    End If
                ElseIf gaifGenerateResult.SuccessCount = 0 AndAlso gaifGenerateResult.FailCount > 0 Then
                    Log.LogInfo("Intermediate AIF generation failed.", "butGenerateFinal_Click")
                    Log.LogInfo("Failed cheques: " & gaifGenerateResult.FailCount & ".", "butGenerateFinal_Click")
                    Log.LogInfo("Failure reasons: " & String.Join(" ", gaifGenerateResult.GetGenerationErrors), "butGenerateFinal_Click")

                    UpdateStatus("No cheques processed (" & gaifGenerateResult.FailCount & " failed)", 0, 1)
                    MsgBox("Failed to process " & gaifGenerateResult.FailCount & " cheques." & vbNewLine & vbNewLine & String.Join(vbNewLine, gaifGenerateResult.GetGenerationErrors), MsgBoxStyle.Critical, "Failed")
                Else
                    Log.LogInfo("Intermediate AIF generation completed, but no cheques were processed.", "butGenerateFinal_Click")

                    UpdateStatus("Complete", 0, 1)
                    MsgBox("Processing complete. No cheques to process.", MsgBoxStyle.Information, "Complete")
                End If
            Else
                Log.LogInfo("Operator cancelled final AIF generation.", "butGenerateFinal_Click")
                MsgBox("Operation cancelled", MsgBoxStyle.Information, "Cancelled")
                UpdateStatus("Cancelled", 0, 1)
            End If
        Catch ex As OperationCanceledException
            ' As with intermediate generation, a cancellation exception leaves the bar Errored
            ' until the next run resets it.
            SetState(pbProgress, ProgressBarState.Errored)
            UpdateStatus("User cancelled", 0, 1)
        Catch ex As Exception
            UpdateStatus("Error: " + ex.Message, 0, 1)
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
        Finally
            ' Turned back on whatever the outcome, so either generate button can be used again.
            msMenu.Enabled = True
            tlpLayout.Enabled = True
        End Try
    End Sub
End Class
