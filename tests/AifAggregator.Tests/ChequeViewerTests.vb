''' <summary>
''' Drives the cheque viewer, the MICR editor and the cheque list control directly, checking what
''' each lists, decodes, writes back or selects. The class sits in the "Machine settings" xUnit
''' collection with the other test classes here, so xUnit never runs their tests in parallel with
''' one another.
''' </summary>
<Collection("Machine settings")>
Public Class ChequeViewerTests

    <Fact>
    Public Sub Viewer_shows_the_signed_cheques_and_Accept_writes_the_repair_back()
        Using bench As New TestBench
            Dim strRepaired As String = bench.AddCheque("DEV1.1", 5D)
            bench.AddCheque("DEV1.2", 6D)
            Dim strTampered As String = bench.AddCheque("DEV1.3", 7D)
            ' Raising the amount after the cheque was written leaves the file unmatched by its
            ' signature, and the assertions below expect the viewer to leave it out and never
            ' rewrite it.
            File.WriteAllText(strTampered, File.ReadAllText(strTampered).Replace("<Amount>7</Amount>", "<Amount>70</Amount>"))
            ' These bytes let the Cancel pass prove that nothing was written to disk.
            Dim abytBefore As Byte() = File.ReadAllBytes(strRepaired)
            Dim abytTampered As Byte() = File.ReadAllBytes(strTampered)
            Dim lstListed As New List(Of String)

            Using frm As New frmMain
                ' The viewer is opened twice: first cancelled, which must leave the file byte for
                ' byte as it was, then accepted, which must save the repaired MICR.
                For Each blnAccept As Boolean In {False, True}
                    ' The action is registered before the menu click below, so it runs against the
                    ' viewer that click opens.
                    WhenShown(Of frmChequeViewer)(
                        Sub(fv)
                            ' Each pass records every file the viewer listed, so two passes give
                            ' two copies of each accepted name.
                            lstListed.AddRange(fv.AifEntries.Select(Function(ae) ae.FileSource))
                            fv.alvCheques.SelectedItem = fv.alvCheques.Items.First(Function(i) i.Entry.CustRecordID = "DEV1.1")
                            ' The new line carries account 7654321 before its second U, which the
                            ' saved file must show after Accept.
                            fv.aeEditor.txtMicr.Text = "U000123 U062-000T 7654321U 13"
                            If blnAccept Then fv.butAccept.PerformClick() Else fv.butCancel.PerformClick()
                        End Sub)
                    frm.mnuFileChequeViewer.PerformClick()
                    ' Only the cancelled pass is checked here, since the accepted pass is meant to
                    ' change the file.
                    If Not blnAccept Then Assert.Equal(abytBefore, File.ReadAllBytes(strRepaired))
                Next
            End Using

            ' Both times the tampered file is left out.
            Assert.Equal({"DEV1_1.xml", "DEV1_1.xml", "DEV1_2.xml", "DEV1_2.xml"}, lstListed.OrderBy(Function(s) s, StringComparer.Ordinal))
            ' Unlike the tampered file, the rewritten one still passes CheckSignature, so an
            ' accepted edit is saved signed and flagged as a MICR repair.
            Dim aeSaved As AifEntry = AifEntry.LoadIntermediate(strRepaired)
            Assert.True(aeSaved.CheckSignature())
            Assert.True(aeSaved.MicrRepaired)
            Assert.Equal("7654321", aeSaved.Account)
            Assert.Equal(abytTampered, File.ReadAllBytes(strTampered))
        End Using
    End Sub

    <Fact>
    Public Sub Editor_decodes_and_compiles_the_MICR_line()
        ' Each text set below rewrites this one entry, so each assertion sees the fields the last
        ' MICR line produced.
        Dim aeEntry As New AifEntry With {.Account = "1", .BSB = "062000", .AuxDom = "1", .TransactionCode = "13", .Amount = 5D, .MicrLine = ""}
        Using ed As New AifEditor
            ed.AifEntry = aeEntry

            ' The line splits as cheque number 000456 before the first U, BSB 062-001 between U
            ' and T, stored without its dash as 062001, account 1234567 before the next U, and
            ' transaction code 13 after it.
            ed.txtMicr.Text = "U000456 U062-001T 1234567U 13"
            Assert.Equal({"000456", "062001", "1234567", "13"}, {aeEntry.AuxDom, aeEntry.BSB, aeEntry.Account, aeEntry.TransactionCode})
            Assert.True(aeEntry.MicrRepaired)
            Assert.False(ed.ErrorState)

            ' A '?' leaves the BSB unread, and no digits before the U leave the account blank.
            ed.txtMicr.Text = "U000456 U06?-001T  U 13"
            ' Both unread fields turn red and put the editor into its error state, which the edits
            ' that follow must clear.
            Assert.Equal({"000456", "", ""}, {aeEntry.AuxDom, aeEntry.BSB, aeEntry.Account})
            Assert.Equal(Color.Red, ed.txtAccount.BackColor)
            Assert.Equal(Color.Red, ed.txtBsb.BackColor)
            Assert.True(ed.ErrorState)

            ' Typing the missing fields rebuilds MicrLine from them, and once both are valid the
            ' error state is gone.
            ed.txtAccount.Text = "1234567"
            ed.txtBsb.Text = "062-001"
            Assert.Equal("062001", aeEntry.BSB)
            Assert.Equal("U000456 U062-001T   1234567U 13", aeEntry.MicrLine)
            Assert.False(ed.ErrorState)

            ' An amount without its opening symbol keeps its first digit.
            ed.txtMicr.Text = "U000456 U062-001T 1234567U 12345$"
            ' The digits 12345 are read as cents, so the amount is 123.45.
            Assert.Equal(123.45D, aeEntry.Amount)

            ' A space in the cheque number stands for an unread digit.
            ed.txtMicr.Text = "U00 456 U062-001T 1234567U 13"
            ' The space is dropped, leaving 00456, and ExAuxDom stays empty.
            Assert.Equal({"00456", ""}, {aeEntry.AuxDom, aeEntry.ExAuxDom})
        End Using
    End Sub

    <Fact>
    Public Sub Cheque_list_moves_by_row_and_clicks_the_row_it_draws()
        Using lv As New AifListView With {.Size = New Size(700, 200), .ImageGap = 20}
            For intIndex As Integer = 0 To 9
                lv.Items.Add(New AifListViewItem(New AifEntry With {.CustRecordID = "DEV1." & intIndex}))
            Next

            lv.SelectedItem = lv.Items(0)
            ' Down moves from the first item to the second, one row on.
            Raise(lv, "OnKeyDown", New KeyEventArgs(Keys.Down))
            Assert.Same(lv.Items(1), lv.SelectedItem)

            ' Row 5 is scrolled into view at the 75-pixel pitch, so the bottom of the view is row 5.
            lv.SelectedItem = lv.Items(5)
            ' The click at y 190, near the bottom of the 200-pixel view, must select the row drawn
            ' there.
            Raise(lv, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 50, 190, 0))
            Assert.Same(lv.Items(5), lv.SelectedItem)

            ' The thumbnail thread may change the list while the window walks it.
            For Each alvi As AifListViewItem In lv.Items
                ' Adding during the For Each must not throw; the count check makes it add only
                ' once.
                If lv.Items.Count = 10 Then lv.Items.Add(New AifListViewItem(New AifEntry))
            Next

            ' Shrinking to zero size with items laid out must not throw.
            lv.Size = Size.Empty
        End Using
    End Sub
End Class
