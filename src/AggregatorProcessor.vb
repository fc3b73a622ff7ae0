Imports System.IO
Imports Valtatia.Logging


Public Class AggregatorProcessor

#Region " Custom enums and internal classes "

    ''' <summary>
    ''' Internal container for AIF entry and its file name.
    ''' </summary>
    ''' <remarks></remarks>
    Private Class AifEntryContainer
        Public AifEntry As AifEntry
        Public File As String

        Public Sub New(ByVal aeEntry As AifEntry, ByVal strFile As String)
            AifEntry = aeEntry
            File = strFile
        End Sub
    End Class

#End Region

#Region " Public events "

    ''' <summary>
    ''' Fired when a progress status update needs to be sent.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event StatusUpdated(ByVal sender As Object, ByVal e As StatusUpdatedEventArgs)

    ''' <summary>
    ''' Fired when a file parse or validation error is encountered. Allows
    ''' the operator to confirm continuing or aborting AIF file generation.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event BadFileQuery(ByVal sender As Object, ByVal e As BadFileQueryEventArgs)

    ''' <summary>
    ''' Fired when new devices (previously unknown to the system) are encountered. Allows
    ''' the operator to determine if the processing should continue, or new dveices are
    ''' to be ignored.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event NewDevicesQuery(ByVal sender As Object, ByVal e As NewDevicesQueryEventArgs)

    ''' <summary>
    ''' Fired when problem cheques review should commence. Allows operator to 
    ''' review all cheques marked as having problems and decide 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Event ProblemChequesReview(ByVal sender As Object, ByVal e As ProblemChequesReviewEventArgs)

#End Region

    ''' <summary>
    ''' Generates the AIF upload file.
    ''' </summary>
    ''' <param name="blnIsFinal"></param>
    ''' <remarks></remarks>
    Public Function GenerateAif(ByVal blnIsFinal As Boolean) As GenerateAifResult
        Dim grResult As New GenerateAifResult
        Dim lstFiles As List(Of String)

        '------------------------------------------------------------------------
        '   Get list of all files to process
        '------------------------------------------------------------------------
        Log.LogDebug("Getting list of Excella Wedge-generated AIF files.", "GenerateAif")
        lstFiles = GetAifFiles()

        Log.LogDebug("File list: (" & lstFiles.Count & " files discovered) " & _
                     String.Join(", ", lstFiles), "GenerateAif")

        '------------------------------------------------------------------------
        '   Load all AIF entries into memory
        '   - Reads the files from the PickUp directory and parses them
        '   - Validates the file and adds them to the accepted file list
        '------------------------------------------------------------------------
        Log.LogDebug("Loading AIF files into memory.", "GenerateAif")
        grResult = LoadAifEntries(blnIsFinal, lstFiles)

        ' Test for a NULL return from LoadAifEntries()
        If grResult Is Nothing Then
            ' Nothing means the operator refused at the bad-file or new-device prompt. No later
            ' step runs and no file is moved.
            Return Nothing
        End If

        '------------------------------------------------------------------------
        '   Test for any problem cheques
        '       - Cheques for the same amount has been deposited by the same for the same
        '         amount might be problematic
        '       - Prompt the user with a list of possible problems and 
        '------------------------------------------------------------------------
        Log.LogDebug("Processing problem cheques.", "GenerateAif")
        ' Problem cheques must be handled before the credit note. Excluded cheques change the
        ' totals, and the note has to balance only what is left.
        ProcessProblemCheques(grResult.AifDocument)
        ' Excluded cheques are no longer in the upload, so they are not counted as processed.
        grResult.SuccessCount = grResult.AifDocument.Count

        '------------------------------------------------------------------------
        '   Compile credit note if needed
        '------------------------------------------------------------------------
        Log.LogDebug("Generating credit note is required.", "GenerateAif")
        ' The note must come after exclusions and before validation. Validation needs the note's
        ' credit to bring the credit amount up to the debit total.
        GenerateCreditNote(grResult.AifDocument)

        '------------------------------------------------------------------------
        '   Do one final check for mismatched debit and credit amounts. If
        '   the totals don't match, cancel here and throw an exception

        '   NOTE: This would only happen if the credit note calculation 
        '       breaks down (as a result of the 'Exclude' action on the
        '       problem cheques) or if the underlying credit amount is off. This 
        '       should not normally happen.
        '------------------------------------------------------------------------
        Log.LogDebug("Validating generated AIF upload file.", "GenerateAif")
        ' Throws unless credit and debit are exactly equal. If credit is below debit and
        ' Settings.CreditEnable is off, no note is added, so this throws.
        ValidateAifDocument(grResult.AifDocument)

        '------------------------------------------------------------------------
        '   Save the AIF file to disk
        '------------------------------------------------------------------------
        If grResult.SuccessCount > 0 Then
            Log.LogDebug("Saving AIF file.", "GenerateAif")
            ' By now lstFiles holds only files that passed loading and whose device was accepted.
            ' Files of excluded problem cheques are still listed, but they were already moved, so
            ' their move here fails and is only logged.
            grResult.AifFilePath = SaveAifDocument(grResult.AifDocument, lstFiles)
        End If

        Return grResult
    End Function

    ''' <summary>
    ''' Fetches a list of all AIF files and returns the filenames.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetAifFiles() As List(Of String)
        Dim lstResult As List(Of String)

        '--------------------------------------------------------------------
        '   Send status updated event
        '--------------------------------------------------------------------
        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Collecting information..."))

        '--------------------------------------------------------------------
        '   Get the list of all AIF files to process
        '--------------------------------------------------------------------
        lstResult = New List(Of String)(From item In Directory.GetFiles(Settings.PickUpFolder, "*.xml") _
                                    Select Path.GetFileName(item))

        '   Bomb out if no files were retrieved
        If lstResult.Count = 0 Then
            ' The caller gets an exception, not Nothing, when the pickup folder is empty.
            Throw New ApplicationException("No AIF files to compile.")
        End If

        Return lstResult
    End Function

    ''' <summary>
    ''' Loads up all AIF entries into memory, validates each entry, and stores
    ''' them by serial number
    ''' </summary>
    ''' <param name="blnIsFinal"></param>
    ''' <param name="lstFiles">
    ''' List of all found AIF files. This list will be stripped of problem files
    ''' as a result of calling this function. 
    ''' </param>
    ''' <returns>
    ''' Returns NULL of processing should be stopped.
    ''' </returns>
    ''' <remarks></remarks>
    Private Function LoadAifEntries(ByVal blnIsFinal As Boolean, ByVal lstFiles As List(Of String)) As GenerateAifResult
        Dim grResult As New GenerateAifResult
        Dim iterIndex As Integer
        Dim iterCurrent, iterTotal As Integer
        Dim strFile As String
        Dim aeEntry As AifEntry
        Dim strAifString As String
        ' Keyed by device serial (the text before the first dot of CustRecordID). It holds each
        ' accepted entry with its file name, so a device's files can later be dropped from
        ' lstFiles.
        Dim colEntries As New Dictionary(Of String, List(Of AifEntryContainer))
        Dim strParts() As String

        '------------------------------------------------------------------------
        '   Send initial status update
        '------------------------------------------------------------------------
        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Initializing file...", 0, lstFiles.Count))

        '------------------------------------------------------------------------
        '   Create new AIF file
        '------------------------------------------------------------------------
        grResult.AifDocument = New AifDocument
        grResult.AifDocument.IsFinal = blnIsFinal

        '------------------------------------------------------------------------
        '   Loop through all AIF files and load their contents and validate
        '   them.
        '------------------------------------------------------------------------
        iterCurrent = 0
        iterIndex = 0
        ' Taken once before the loop, because lstFiles shrinks as bad files are removed.
        iterTotal = lstFiles.Count

        ' Every failure branch below removes strFile from lstFiles instead of advancing iterIndex,
        ' so the next file slides into the same index. A branch that neither removes the file nor
        ' increments iterIndex would loop forever on that file.
        Do While iterIndex < lstFiles.Count
            strFile = lstFiles(iterIndex)

            Log.LogDebug("Loading file contents: File index=" & iterIndex & ", " & _
                         "file name=" & strFile, "LoadAifEntries")

            '------------------------------------------------------------------------
            '   Send current status update
            '------------------------------------------------------------------------
            RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs( _
                        String.Format("Loading file {0} of {1}...", iterCurrent + 1, iterTotal), _
                        iterCurrent, iterTotal))
            ' iterCurrent counts every attempted file, failed ones too, because iterIndex stops
            ' moving when a file is removed. Progress is reported against the original count in
            ' iterTotal.
            iterCurrent += 1

            Try
                '------------------------------------------------------------------------
                '   Loads the text contents of the file. It is then parsed as AIF 
                '   entry and added to the accepted files list.
                '------------------------------------------------------------------------
                Try
                    strAifString = File.ReadAllText(Path.Combine(Settings.PickUpFolder, strFile))
                Catch ex As Exception
                    Log.LogDebug("    Failed to read file: " & ex.GetType.Name & ": " & ex.Message, "LoadAifEntries")
                    ' BadAifFile gets the full path for the operator, while lstFiles keeps bare
                    ' names.
                    grResult.BadFiles.Add(New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                                          "Failed to read file: " & ex.Message))
                    lstFiles.Remove(strFile)
                    grResult.FailCount += 1
                    grResult.FailCountOpenFile += 1
                    Continue Do
                End Try

                Log.LogDebug("Parsing file contents.", "LoadAifEntries")
                Try
                    aeEntry = AifEntry.LoadIntermediateString(strAifString, strFile)
                Catch ex As Exception
                    Log.LogDebug("    Failed to parse file: " & ex.GetType.Name & ": " & ex.Message, "LoadAifEntries")
                    grResult.BadFiles.Add(New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                                          "Failed to parse file: " & ex.Message))
                    lstFiles.Remove(strFile)
                    grResult.FailCount += 1
                    grResult.FailCountLoadFile += 1
                    Continue Do
                End Try

                Log.LogDebug("Checking file signature.", "LoadAifEntries")
                If aeEntry.CheckSignature Then
                    '   CheckSignature() already fires a BadFileQuery event 
                    '   as needed.

                    '-------------------------------------------------------
                    '   File signature check was successful, test for record
                    '   sequence number.
                    '-------------------------------------------------------
                    Log.LogDebug("Checking file record number.", "LoadAifEntries")
                    If Not aeEntry Is Nothing AndAlso aeEntry.CustRecordID.Contains(".") Then
                        ' Splits on the first dot only. For example, "ABC.12.3" gives device
                        ' serial "ABC" and sequence "12.3".
                        strParts = aeEntry.CustRecordID.Split(New Char() {"."c}, 2)

                        If strParts.Count >= 2 Then
                            Log.LogDebug("    Device serial: " & strParts(0), "LoadAifEntries")
                            Log.LogDebug("    Sequence number: " & strParts(1), "LoadAifEntries")

                            ' Add device entry to device serial dictionary
                            If Not colEntries.ContainsKey(strParts(0)) Then
                                Log.LogDebug("First time seeing this device serial this round. " & _
                                             "Creating dictionary entry for device.", "LoadAifEntries")
                                colEntries.Add(strParts(0), New List(Of AifEntryContainer))
                            End If

                            '   Add the entry to the temp dictionary
                            Log.LogDebug("Storing file against device serial dictionary.", "LoadAifEntries")
                            colEntries(strParts(0)).Add(New AifEntryContainer(aeEntry, strFile))

                            ' Only a fully accepted file advances the index. Rejected files are
                            ' removed from the list instead.
                            iterIndex += 1
                        Else
                            Log.LogDebug("    File record number is not in the correct (serial.sequence) format: " & _
                                         aeEntry.CustRecordID, "LoadAifEntries")
                            grResult.BadFiles.Add(New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                                                  "File record numbner is not in the correct (serial.sequence) format: " & _
                                                                  aeEntry.CustRecordID))
                            lstFiles.Remove(strFile)

                            grResult.FailCount += 1
                            grResult.FailCountRecordNumber += 1
                        End If
                    Else
                        Log.LogDebug("    File record number is not in the correct (serial.sequence) format: " & _
                                     aeEntry.CustRecordID, "LoadAifEntries")
                        grResult.BadFiles.Add(New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                                              "File record numbner is not in the correct (serial.sequence) format: " & _
                                                              aeEntry.CustRecordID))
                        lstFiles.Remove(strFile)

                        grResult.FailCount += 1
                        grResult.FailCountRecordNumber += 1
                    End If
                Else
                    Log.LogDebug("    File signature check failed.", "LoadAifEntries")
                    grResult.BadFiles.Add(New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                                          "File signature check failed. Was the file altered?"))
                    lstFiles.Remove(strFile)

                    grResult.FailCount += 1
                    grResult.FailCountSignature += 1
                End If
            Catch ex As Exception
                Log.LogDebug("    Failed to load file (general error): " & ex.GetType.Name & ": " & ex.Message, "LoadAifEntries")
                grResult.BadFiles.Add( _
                            New BadAifFile(Path.Combine(Settings.PickUpFolder, strFile), _
                                           "Failed to load file (general error): " & ex.GetType.Name & ": " & ex.Message))
                lstFiles.Remove(strFile)

                grResult.FailCount += 1
                grResult.FailCountGeneral += 1
            End Try
        Loop

        '------------------------------------------------------------------------
        '   Check for any unaccepted files and notify the operator. Quit
        '   if the operator does not approve of continuing.
        '------------------------------------------------------------------------
        If grResult.BadFiles.Count > 0 Then
            Dim e As New BadFileQueryEventArgs(grResult.BadFiles)

            RaiseEvent BadFileQuery(Me, e)

            If e.Accept Then
                Log.LogDebug("    Operator decided to continue.", "LoadAifEntries")
            Else
                Log.LogDebug("    Operator decided to abort.", "LoadAifEntries")
                Return Nothing
            End If
        End If

        '------------------------------------------------------------------------
        '   Check for any new devices and response accordingly. If
        '   the user wants to ignore any of the new devices, it will be
        '   removed from Known Devices, as well as not be processed in
        '   the resulting AIF file.
        '------------------------------------------------------------------------
        iterCurrent = 0
        ' Each device serial is checked once, however many files it contributed.
        iterTotal = colEntries.Count
        For Each pair As KeyValuePair(Of String, List(Of AifEntryContainer)) In colEntries
            RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs( _
                         String.Format("Checking device {0} of {1}...", iterCurrent + 1, iterTotal), iterCurrent, iterTotal))

            Log.LogDebug("Checking device serial: " & pair.Key, "LoadAifEntries")
            If Not KnownDeviceManager.IsDeviceKnown(pair.Key) Then
                Log.LogDebug("    Device is unknown, adding to ""new devices"" list.", "LoadAifEntries")
                grResult.NewDevices.Add(pair.Key)
            Else
                grResult.AcceptedDevices.Add(pair.Key)
            End If

            iterCurrent += 1
        Next

        '   Save changes (in case any new devices were added). Any changes
        '   that are not accepted gets dealt with in just a little bit.
        Log.LogDebug("Saving configuration (known devices list).", "LoadAifEntries")
        Settings.SaveSettings()

        If grResult.NewDevices.Count > 0 Then
            Log.LogDebug("New devices were discovered: (" & grResult.NewDevices.Count & " new devices) " & _
                         String.Join(", ", grResult.NewDevices), "LoadAifEntries")

            RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs(String.Format("Querying for {0} new devices...", grResult.NewDevices.Count), 0, 1, True))

            Dim e As New NewDevicesQueryEventArgs(grResult.NewDevices)

            RaiseEvent NewDevicesQuery(Me, e)

            ' Accepting adds every new device to the known list. Refusing returns Nothing and
            ' aborts the run; individual devices are not dropped here.
            If e.Accept Then
                Dim strDevice As String

                Log.LogDebug("Adding new devices to ""Known Devices"" list.", "LoadAifEntries")
                For Each strDevice In grResult.NewDevices
                    KnownDeviceManager.AddDevice(strDevice)
                    grResult.AcceptedDevices.Add(strDevice)
                Next

                Log.LogDebug("Saving configuration (known devices list).", "LoadAifEntries")
                Settings.SaveSettings()
            Else
                Log.LogDebug("Processing was cancelled. Returning from AIF generator.", "LoadAifEntries")
                Return Nothing
            End If
        End If

        '------------------------------------------------------------------------
        '   All new devices are naow in the known devices list. Now we need to 
        '   throw out all items in the temp entries collection that were rejected
        '   so it doesn't waste CPU cycles
        '------------------------------------------------------------------------
        iterIndex = 0
        ' Keys are walked by index rather than with For Each, because removing from the Dictionary
        ' during a For Each would throw. The index only advances when the current key is kept.
        Do While iterIndex < colEntries.Keys.Count
            If Not grResult.AcceptedDevices.Contains(colEntries.Keys(iterIndex)) Then
                Log.LogDebug("Removing AIF entries for device serial: " & colEntries.Keys(iterIndex) & _
                            " (" & colEntries(colEntries.Keys(iterIndex)).Count & " entries)", "LoadAifEntries")

                ' Remove all reffs to this device in the lstFiles list
                For Each aecEntry As AifEntryContainer In colEntries(colEntries.Keys(iterIndex))
                    ' Failures here are counted once per file of the device, not once per device.
                    lstFiles.Remove(aecEntry.File)
                    grResult.FailCountSerialNumber += 1
                    grResult.FailCount += 1
                Next

                '   Now remove the entry from the temp list as well
                colEntries.Remove(colEntries.Keys(iterIndex))

            Else
                iterIndex += 1
            End If
        Loop

        '------------------------------------------------------------------------
        '   Now, insert all cheques into the AIF upload document
        '------------------------------------------------------------------------
        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Consolidating cheques...", 0, 1, True))

        Log.LogDebug("Consolidating cheques into AIF upload.", "LoadAifEntries")
        ' Cheques go into the upload document grouped by device serial. SuccessCount counts every
        ' cheque added here.
        For Each pair As KeyValuePair(Of String, List(Of AifEntryContainer)) In colEntries
            For Each aecEntry As AifEntryContainer In pair.Value
                Log.LogDebug("    Adding cheque " & aecEntry.AifEntry.CustRecordID & " to AID upload document.", "LoadAifEntries")
                grResult.AifDocument.Add(aecEntry.AifEntry)
                grResult.SuccessCount += 1
            Next
        Next

        Return grResult
    End Function

    ''' <summary>
    ''' Checks for any cheques marked as problematic and handles them as needed.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ProcessProblemCheques(ByVal adDocument As AifDocument)
        Dim colProblemCheques As New List(Of ProblemCheque)
        Dim strHashes As New List(Of String)
        Dim strDuplicateHashes As New List(Of String)

        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Reviewing problem cheques...", 1, 1))

        '   Load problem cheques
        For Each aeEntry As AifEntry In adDocument
            ' The first sighting of a hash goes into strHashes. Any repeat adds it once to
            ' strDuplicateHashes. For hashes A, B, A: strDuplicateHashes = {A}.
            If strHashes.Contains(aeEntry.Hash) Then
                If Not strDuplicateHashes.Contains(aeEntry.Hash) Then strDuplicateHashes.Add(aeEntry.Hash)
            Else
                strHashes.Add(aeEntry.Hash)
            End If

            Dim pcProblem As New ProblemCheque(aeEntry)
            pcProblem.Check()
            colProblemCheques.Add(pcProblem)
        Next

        '   Flag any problem cheques as duplicates
        For Each pcProblem As ProblemCheque In colProblemCheques
            ' Every cheque with a repeated hash is flagged, including the first one seen. In the
            ' A, B, A example, both A cheques are duplicates.
            If strDuplicateHashes.Contains(pcProblem.Cheque.Hash) Then
                pcProblem.IsDuplicate = True
            End If
        Next

        '   Prepare list of problematic cheques
        Dim e As New ProblemChequesReviewEventArgs
        For Each pcProblem As ProblemCheque In colProblemCheques
            If pcProblem.HasProblem Then
                e.ProblemEntries.Add(pcProblem)
            End If
        Next

        '   Fire problem cheques review event if required
        If e.ProblemEntries.Count > 0 Then
            ' Sorting by hash places duplicate cheques next to each other for the operator.
            e.ProblemEntries.Sort(Function(c1 As ProblemCheque, c2 As ProblemCheque) _
                                        String.Compare(c1.Cheque.Hash, c2.Cheque.Hash))

            RaiseEvent ProblemChequesReview(Me, e)

            If Not e.Accept Then
                ' Cancelling here throws instead of returning Nothing as the earlier prompts do,
                ' so the caller must handle this exception.
                Throw New OperationCanceledException("User cancelled out of AIF generation.")
            End If

            For Each pcProblem As ProblemCheque In colProblemCheques
                If pcProblem.Resolution = ProblemChequeResolution.Exclude Then
                    ' Remove cheque from AIF document
                    adDocument.Remove(pcProblem.Cheque)

                    ' Move files to "Processed" folder
                    Try
                        Log.LogDebug("    Moving ignored file: " & pcProblem.Cheque.FileSource, "ProcessProblemCheques")
                        ' If the move fails, the file stays in the pickup folder and is listed
                        ' again on the next run.
                        File.Move(Path.Combine(Settings.PickUpFolder, pcProblem.Cheque.FileSource), _
                                  Path.Combine(Settings.ProcessedFolder, pcProblem.Cheque.FileSource))
                    Catch ex As Exception
                        Log.LogDebug("        Move failed, leaving file in place: " & ex.GetType.Name & ": " & ex.Message, _
                                     "ProcessProblemCheques")
                    End Try
                End If
            Next

            '------------------------------------------------------------------------
            '   Update the total of the the AIF document
            '------------------------------------------------------------------------
            adDocument.UpdateTotals()
        End If
    End Sub

    ''' <summary>
    ''' Validates the credit:debit totals at the end of the AIF generation process.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidateAifDocument(ByVal adDocument As AifDocument)
        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Validating AIF file...", 1, 1))

        Log.LogDebug("Validating AIF file.", "ValidateAifDocument")
        ' Exact equality is required. For example, with debit 1,500.00 and credit 1,200.00 this
        ' throws, reporting 300.00 in debit formatted as currency for the current culture.
        If adDocument.CreditAmount < adDocument.DebitTotal Then
            Log.LogDebug("Credit/debit mismatch: Debit total is higher than credit total.", _
                         "ValidateAifDocument")
            Throw New ApplicationException(String.Format("Total credit amount does not match " & _
                                                         "total debit amount. The AIF file is {0:C} in debit.", _
                                                         adDocument.DebitTotal - adDocument.CreditAmount))
        ElseIf adDocument.CreditAmount > adDocument.DebitTotal Then
            Log.LogDebug("Credit/debit mismatch: Debit total is lower than credit total.", _
                         "ValidateAifDocument")
            Throw New ApplicationException(String.Format("Total credit amount does not match " & _
                                                         "total debit amount. The AIF file is {0:C} in credit.", _
                                                         adDocument.CreditAmount - adDocument.DebitTotal))
        End If
    End Sub

    ''' <summary>
    ''' Generates the credit note, if required.
    ''' </summary>
    ''' <remarks>
    ''' This function only generates a credit note if the credit amount is less
    ''' than the debit amount.
    ''' </remarks>
    Private Sub GenerateCreditNote(ByVal adDocument As AifDocument)
        '------------------------------------------------------------------------
        '   Insert credit note
        '------------------------------------------------------------------------
        If adDocument.CreditAmount < adDocument.DebitTotal AndAlso _
                    Settings.CreditEnable Then

            RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Generating credit note...", 1, 1))

            Log.LogDebug("Generating credit note.", "GenerateCreditNote")
            Dim cnNote As New CreditNote
            ' The note covers exactly the shortfall. Debit 1,500.00 and credit 1,200.00 give a
            ' note of 300.00, which brings the two totals level.
            cnNote.Amount = adDocument.DebitTotal - adDocument.CreditAmount
            cnNote.BSB = Settings.CreditBSB
            cnNote.Account = Settings.CreditAccount
            cnNote.TranCode = Settings.CreditTranCode
            cnNote.AuxDom = Settings.CreditAuxDom
            cnNote.ExAuxDom = Settings.CreditExAuxDom
            cnNote.FromText = Settings.CreditFrom
            cnNote.AuthorizedBy = Settings.CreditAuthorizedBy
            cnNote.Details = cnNote.GetTextStringForValue(cnNote.Amount)

            ' One identifier names the note file, the intermediate XML file and the entry's
            ' CustRecordID. It keeps the serial.sequence shape, with "AifAgg" before the dot.
            Dim serialNumberString As String = "AifAgg." & CStr(AggregatorSequence.NextGenerate())

            ' The note and its intermediate file are written before validation and saving. They
            ' stay on disk even if a later step throws.
            cnNote.Save(Path.Combine(Settings.CreditSaveFolder, serialNumberString))
            Dim creditAifEntry As New AifEntry
            creditAifEntry.ExAuxDom = Settings.CreditExAuxDom
            creditAifEntry.AuxDom = Settings.CreditAuxDom
            creditAifEntry.BSB = Settings.CreditBSB
            creditAifEntry.Account = Settings.CreditAccount
            creditAifEntry.TransactionCode = Settings.CreditTranCode
            ' Must equal cnNote.Amount so the entry matches the printed note.
            creditAifEntry.Amount = adDocument.DebitTotal - adDocument.CreditAmount
            creditAifEntry.MicrRepaired = False
            creditAifEntry.CustRecordID = serialNumberString
            creditAifEntry.DocumentType = AifEntry.DocumentTypeEnum.Credit
            creditAifEntry.MicrLine = cnNote.CompileMicrLine()
            creditAifEntry.FrontImage = cnNote.GenerateCreditFrontBytes()
            creditAifEntry.BackImage = cnNote.GenerateCreditBackBytes()
            ' Saved straight into the processed folder, not the pickup folder, so the credit entry
            ' is not read back as a scanned file on the next run.
            creditAifEntry.SaveIntermediate(Path.Combine(Settings.ProcessedFolder, serialNumberString & ".xml"))

            '------------------------------------------------------------------------
            '   Do not increment the number in the AIF file yet. Once the archive
            '   has completed successfully, this number should be incremented
            '------------------------------------------------------------------------
            Log.LogDebug("Adding credit note to AIF upload file.", "GenerateCreditNote")
            adDocument.Add(creditAifEntry)
        End If
    End Sub

    ''' <summary>
    ''' Saves the AIF upload file and relevant accepted files.
    ''' </summary>
    ''' <param name="adDocument">AIF upload file.</param>
    ''' <param name="lstFiles">Files accepted for archiving.</param>
    ''' <returns>Path to saved AIF file.</returns>
    ''' <remarks></remarks>
    Private Function SaveAifDocument(ByVal adDocument As AifDocument, _
                                     ByVal lstFiles As List(Of String)) As String
        Dim strResult As String

        RaiseEvent StatusUpdated(Me, New StatusUpdatedEventArgs("Saving upload file...", 1, 1, True))

        Log.LogDebug("Saving AIF upload file.", "SaveAifDocument")

        '------------------------------------------------------------------------
        '   Reserve the AIF sequence number at this point
        '------------------------------------------------------------------------
        adDocument.SequenceNumber = AggregatorSequence.NextSequence()

        ' The upload file is written before any input is archived. If a file can't be archived,
        ' the upload still exists, and the exception below names the file and the upload.
        strResult = adDocument.SaveFile(Settings.OutputFolder)
        Log.LogDebug("AIF upload file saved to: " & strResult, "SaveAifDocument")

        Dim lstUnmoved As New List(Of String)
        Try
            Log.LogDebug("Moving processed cheques to ""Processed"" folder.", "SaveAifDocument")
            ' Each move has its own Try, so one failed move does not stop the others from being
            ' archived.
            For iterIndex As Integer = 0 To lstFiles.Count - 1
                Try
                    Log.LogDebug("    Moving file: " & lstFiles(iterIndex), "SaveAifDocument")
                    ' File.Move fails when the destination already exists or the source is gone.
                    ' A file that is gone was an excluded problem cheque, already archived; one
                    ' still in the pickup folder would go into the next upload again.
                    File.Move(Path.Combine(Settings.PickUpFolder, lstFiles(iterIndex)), _
                              Path.Combine(Settings.ProcessedFolder, lstFiles(iterIndex)))
                Catch ex As Exception
                    Log.LogDebug("        Move failed, leaving file in place: " & ex.GetType.Name & ": " & ex.Message, "SaveAifDocument")
                    If File.Exists(Path.Combine(Settings.PickUpFolder, lstFiles(iterIndex))) Then lstUnmoved.Add(lstFiles(iterIndex))
                End Try
            Next
        Catch ex As Exception
            ' Shhh
        End Try

        If lstUnmoved.Count > 0 Then
            Throw New IOException("The upload was saved to " & strResult & ", but these files could not be moved to the processed folder and must be moved before the next run: " & String.Join(", ", lstUnmoved))
        End If

        Return strResult
    End Function

End Class
