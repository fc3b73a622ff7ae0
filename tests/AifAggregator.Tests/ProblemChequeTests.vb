''' <summary>
''' Checks how problem cheques are found, reviewed and resolved. ProblemCheque.Check flags data
''' problems and MICR repairs, while duplicates are marked apart through IsDuplicate. During a run
''' the ProblemChequesReview event lets the caller include or exclude each flagged cheque before the
''' upload is written, and refusing the review cancels the run. The review dialog keeps Accept off
''' until each listed cheque has a resolution, following changes made on the cheques themselves.
''' </summary>
<Collection("Machine settings")>
Public Class ProblemChequeTests

    ''' <summary>
    ''' Runs GenerateAif with the new devices accepted and the review answered by actReview.
    ''' </summary>
    Private Shared Function Generate(ByVal actReview As Action(Of ProblemChequesReviewEventArgs)) As GenerateAifResult
        Dim apProcessor As New AggregatorProcessor
        ' New devices are always accepted here, so only the review decides the outcome.
        AddHandler apProcessor.NewDevicesQuery, Sub(s, e) e.Accept = True
        AddHandler apProcessor.ProblemChequesReview, Sub(s, e) actReview(e)
        Return apProcessor.GenerateAif(False)
    End Function

    <Fact>
    Public Sub Review_decides_which_problem_cheques_reach_the_upload()
        Using bench As New TestBench
            Settings.CreditEnable = True
            ' DEV1.1 and DEV1.3 share account and amount, making them duplicates, and DEV1.4 is
            ' flagged as repaired.
            bench.AddCheque("DEV1.1", 15D, strAccount:="5555555")
            bench.AddCheque("DEV1.2", 15D)
            bench.AddCheque("DEV1.3", 15D, strAccount:="5555555")
            bench.AddCheque("DEV1.4", 12D, blnRepaired:=True)
            Dim astrReviewed As String() = Nothing

            Dim grResult As GenerateAifResult = Generate(
                Sub(e)
                    astrReviewed = e.ProblemEntries.Select(Function(pc) pc.Cheque.CustRecordID & " " & pc.CauseText).ToArray()
                    For Each pc As ProblemCheque In e.ProblemEntries
                        ' DEV1.3 is excluded and every other flagged cheque is included.
                        pc.Resolution = If(pc.Cheque.CustRecordID = "DEV1.3", ProblemChequeResolution.Exclude, ProblemChequeResolution.Include)
                    Next
                    e.Accept = True
                End Sub)

            Assert.Equal(3, astrReviewed.Length)
            ' Sorted by hash, so the two duplicates stand together.
            Assert.Equal("DEV1.4 MICR repaired", astrReviewed(0))
            Assert.Equal({"DEV1.1 Duplicate", "DEV1.3 Duplicate"}, astrReviewed.Skip(1).OrderBy(Function(s) s, StringComparer.Ordinal))
            Dim astrUploaded As String() = GenerationTests.ReadUpload(grResult.AifFilePath).Root.Elements("ITEM").Select(Function(xe) xe.Element("CUST_REC_ID").Value).ToArray()
            Assert.DoesNotContain("DEV1.3", astrUploaded)
            ' Four items: DEV1.1, DEV1.2, DEV1.4 and the credit note enabled above.
            Assert.Equal(4, astrUploaded.Length)
            ' The excluded cheque is still archived, so it is not offered again in the next run.
            Assert.Contains("DEV1_3.xml", bench.Files("processed"))
            Assert.Empty(bench.Files("pickup"))

            ' A zero amount counts as a problem, so this cheque reaches the review.
            bench.AddCheque("DEV1.5", 0D)
            ' Refusing the review throws, writes no second upload and leaves the new cheque in
            ' pick-up.
            Assert.Throws(Of OperationCanceledException)(Sub() Generate(Sub(e) e.Accept = False))
            Assert.Single(bench.Files("output"))
            Assert.Equal({"DEV1_5.xml"}, bench.Files("pickup"))
        End Using
    End Sub

    <Fact>
    Public Sub Review_dialog_enables_Accept_once_every_cheque_is_decided()
        Dim pcDuplicate As New ProblemCheque(New AifEntry With {.Account = "1", .BSB = "062000", .AuxDom = "1", .MicrLine = "U1 U062-000T 1U", .Amount = 5D})
        pcDuplicate.Check()
        pcDuplicate.IsDuplicate = True
        Dim pcRepaired As New ProblemCheque(New AifEntry With {.Account = "2", .BSB = "062000", .AuxDom = "2", .MicrLine = "U2 U062-000T 2U", .Amount = 5D, .MicrRepaired = True})
        pcRepaired.Check()
        Dim pcBlank As New ProblemCheque(New AifEntry With {.Account = "", .BSB = "062000", .AuxDom = "3", .MicrLine = "U3 U062-000T U", .Amount = 5D})
        pcBlank.Check()

        Using frm As New frmHandleProblemCheques
            frm.ProblemEntries = New List(Of ProblemCheque) From {pcDuplicate, pcRepaired, pcBlank}
            ' Loading the list resolves the repaired cheque to Include by itself, while the other
            ' two stay undecided and keep Accept off.
            Assert.Equal(ProblemChequeResolution.Include, pcRepaired.Resolution)
            Assert.False(frm.butAccept.Enabled)

            frm.pclvCheques.SelectedItem = frm.pclvCheques.Items(2)
            ' Up and Down move one row in the one-column list.
            Raise(frm.pclvCheques, "OnKeyDown", New KeyEventArgs(Keys.Up))
            Assert.Same(frm.pclvCheques.Items(1), frm.pclvCheques.SelectedItem)
            Raise(frm.pclvCheques, "OnKeyDown", New KeyEventArgs(Keys.Down))
            Assert.Same(frm.pclvCheques.Items(2), frm.pclvCheques.SelectedItem)
            ' For the blank-account cheque only Exclude is offered.
            Assert.False(frm.rbResolutionInclude.Enabled)
            Assert.True(frm.rbResolutionExclude.Enabled)
            frm.rbResolutionExclude.Checked = True
            Assert.Equal(ProblemChequeResolution.Exclude, pcBlank.Resolution)
            Assert.False(frm.butAccept.Enabled)

            ' Setting the resolution on the cheque itself reaches the dialog through
            ' PropertyChanged, the item's EntryChanged and the collection's
            ' ProblemChequeListViewItemChanged, and the last decision turns Accept on.
            pcDuplicate.Resolution = ProblemChequeResolution.Include
            Assert.True(frm.butAccept.Enabled)

            ' A minimized window leaves the list no room, which it must survive.
            frm.pclvCheques.Dock = DockStyle.None
            frm.pclvCheques.Size = Size.Empty
        End Using
    End Sub

    <Fact>
    Public Sub Check_flags_data_problems_apart_from_repairs_and_duplicates()
        ' The space counts as a blank account, the ? marks the MICR invalid, and a zero amount
        ' counts as negative.
        Dim pcProblem As New ProblemCheque(New AifEntry With {.Account = " ", .BSB = "", .AuxDom = "12", .MicrLine = "U12 U06?-000T U", .Amount = 0D})

        Assert.True(pcProblem.Check())
        Assert.True(pcProblem.IsAccountBlank AndAlso pcProblem.IsBsbBlank AndAlso pcProblem.IsInvalidMicr AndAlso pcProblem.IsNegative)
        Assert.False(pcProblem.IsAuxDomBlank)
        ' The causes are listed in this fixed order, joined by commas.
        Assert.Equal("Bad MICR, Account blank, BSB blank, Amount negative", pcProblem.CauseText)

        Dim pcClean As New ProblemCheque(New AifEntry With {.Account = "1", .BSB = "062000", .AuxDom = "12", .MicrLine = "U12 U062-000T 1U", .Amount = 1D, .MicrRepaired = True})
        ' A repair alone makes Check return True although there is no data problem.
        Assert.True(pcClean.Check())
        Assert.False(pcClean.HasDataProblem)
        pcClean.Cheque.MicrRepaired = False
        Assert.False(pcClean.Check())
        ' A duplicate is a problem but not a data problem.
        pcClean.IsDuplicate = True
        Assert.True(pcClean.HasProblem)
        Assert.False(pcClean.HasDataProblem)
    End Sub
End Class
