<Collection("Machine settings")>
Public Class ChequeViewerTests

    <Fact>
    Public Sub Viewer_shows_the_signed_cheques_and_Accept_writes_the_repair_back()
        Using bench As New TestBench
            Dim strRepaired As String = bench.AddCheque("DEV1.1", 5D)
            bench.AddCheque("DEV1.2", 6D)
            Dim strTampered As String = bench.AddCheque("DEV1.3", 7D)
            File.WriteAllText(strTampered, File.ReadAllText(strTampered).Replace("<Amount>7</Amount>", "<Amount>70</Amount>"))
            Dim abytBefore As Byte() = File.ReadAllBytes(strRepaired)
            Dim abytTampered As Byte() = File.ReadAllBytes(strTampered)
            Dim lstListed As New List(Of String)

            Using frm As New frmMain
                For Each blnAccept As Boolean In {False, True}
                    WhenShown(Of frmChequeViewer)(
                        Sub(fv)
                            lstListed.AddRange(fv.AifEntries.Select(Function(ae) ae.FileSource))
                            fv.alvCheques.SelectedItem = fv.alvCheques.Items.First(Function(i) i.Entry.CustRecordID = "DEV1.1")
                            fv.aeEditor.txtMicr.Text = "U000123 U062-000T 7654321U 13"
                            If blnAccept Then fv.butAccept.PerformClick() Else fv.butCancel.PerformClick()
                        End Sub)
                    frm.mnuFileChequeViewer.PerformClick()
                    If Not blnAccept Then Assert.Equal(abytBefore, File.ReadAllBytes(strRepaired))
                Next
            End Using

            ' Both times the tampered file is left out.
            Assert.Equal({"DEV1_1.xml", "DEV1_1.xml", "DEV1_2.xml", "DEV1_2.xml"}, lstListed.OrderBy(Function(s) s, StringComparer.Ordinal))
            Dim aeSaved As AifEntry = AifEntry.LoadIntermediate(strRepaired)
            Assert.True(aeSaved.CheckSignature())
            Assert.True(aeSaved.MicrRepaired)
            Assert.Equal("7654321", aeSaved.Account)
            Assert.Equal(abytTampered, File.ReadAllBytes(strTampered))
        End Using
    End Sub

    <Fact>
    Public Sub Editor_decodes_and_compiles_the_MICR_line()
        Dim aeEntry As New AifEntry With {.Account = "1", .BSB = "062000", .AuxDom = "1", .TransactionCode = "13", .Amount = 5D, .MicrLine = ""}
        Using ed As New AifEditor
            ed.AifEntry = aeEntry

            ed.txtMicr.Text = "U000456 U062-001T 1234567U 13"
            Assert.Equal({"000456", "062001", "1234567", "13"}, {aeEntry.AuxDom, aeEntry.BSB, aeEntry.Account, aeEntry.TransactionCode})
            Assert.True(aeEntry.MicrRepaired)
            Assert.False(ed.ErrorState)

            ' A '?' leaves the BSB unread, and no digits before the U leave the account blank.
            ed.txtMicr.Text = "U000456 U06?-001T  U 13"
            Assert.Equal({"000456", "", ""}, {aeEntry.AuxDom, aeEntry.BSB, aeEntry.Account})
            Assert.Equal(Color.Red, ed.txtAccount.BackColor)
            Assert.Equal(Color.Red, ed.txtBsb.BackColor)
            Assert.True(ed.ErrorState)

            ed.txtAccount.Text = "1234567"
            ed.txtBsb.Text = "062-001"
            Assert.Equal("062001", aeEntry.BSB)
            Assert.Equal("U000456 U062-001T   1234567U 13", aeEntry.MicrLine)
            Assert.False(ed.ErrorState)
        End Using
    End Sub
End Class
