Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip

<Collection("Machine settings")>
Public Class GenerationTests

    ''' <summary>
    ''' Runs GenerateAif as frmMain and modMain do, answering the bad file and new device queries.
    ''' </summary>
    Private Shared Function Generate(ByVal blnIsFinal As Boolean, Optional ByVal blnAcceptBadFiles As Boolean = True,
                                     Optional ByVal blnAcceptDevices As Boolean = True) As GenerateAifResult
        ' Each call makes a new processor with handlers answering both queries, so a test can
        ' refuse one and see the run stop.
        Dim apProcessor As New AggregatorProcessor
        AddHandler apProcessor.BadFileQuery, Sub(s, e) e.Accept = blnAcceptBadFiles
        AddHandler apProcessor.NewDevicesQuery, Sub(s, e) e.Accept = blnAcceptDevices
        Return apProcessor.GenerateAif(blnIsFinal)
    End Function

    ''' <summary>
    ''' The XML entry of the upload, after checking that the HASH entry is its SHA-512.
    ''' </summary>
    Friend Shared Function ReadUpload(ByVal strZip As String) As XDocument
        Using zf As New ZipFile(strZip)
            ' The entries inside the zip share the zip's base name, with .XML and .HASH after it.
            Dim strBase As String = Path.GetFileNameWithoutExtension(strZip)
            Dim abytXml As Byte()
            Using ms As New MemoryStream()
                zf.GetInputStream(zf.GetEntry(strBase & ".XML")).CopyTo(ms)
                abytXml = ms.ToArray()
            End Using
            Dim strHash As String = New StreamReader(zf.GetInputStream(zf.GetEntry(strBase & ".HASH"))).ReadToEnd()
            Using sha As SHA512 = SHA512.Create()
                ' The hash entry must equal the SHA-512 of the XML bytes written as uppercase hex
                ' with no separators, 128 characters.
                Assert.Equal(String.Concat(sha.ComputeHash(abytXml).Select(Function(b) b.ToString("X2"))), strHash)
            End Using
            ' The document is parsed from the bytes that were hashed, not read from the zip a
            ' second time.
            Using ms As New MemoryStream(abytXml)
                Return XDocument.Load(ms)
            End Using
        End Using
    End Function

    Private Shared Function Trailer(ByVal xdUpload As XDocument) As String()
        ' The trailer's child values in document order; the tests compare them as four figures.
        Return xdUpload.Root.Element("TRAILER").Elements().Select(Function(xe) xe.Value).ToArray()
    End Function

    <Fact>
    Public Sub Intermediate_run_writes_the_zipped_upload_and_moves_the_files()
        Using bench As New TestBench
            ' DEV1 is stored in lower case, yet only DEV2 comes back as new below, so serials are
            ' matched without regard to case.
            KnownDeviceManager.AddDevice("dev1")
            bench.AddCheque("DEV1.1", 100.5D)
            bench.AddCheque("DEV1.2", 20D)
            ' The 120.50 credit balances the two debits of 100.50 and 20.00.
            bench.AddCheque("DEV2.1", 120.5D, blnCredit:=True)

            Dim grResult As GenerateAifResult = Generate(False)

            Assert.Equal(3, grResult.SuccessCount)
            Assert.Equal({"DEV2"}, grResult.NewDevices)
            Assert.True(KnownDeviceManager.IsDeviceKnown("DEV2"))
            ' The name holds today's date and sequence 000 for the first upload, after which
            ' AifSequenceNumber reads 1.
            Dim strZip As String = "AIF_" & Date.Now.ToString("yyyyMMdd") & "_ABC_S_000_I.zip"
            Assert.Equal({strZip}, bench.Files("output"))
            Assert.Equal(Path.Combine(bench.Folder("output"), strZip), grResult.AifFilePath)
            Dim xdUpload As XDocument = ReadUpload(grResult.AifFilePath)
            Assert.Equal("I", xdUpload.Root.Element("HEADER").Element("FILE_IND").Value)
            Assert.Equal(3, xdUpload.Root.Elements("ITEM").Count())
            ' Two debits totalling 120.50 give 12050 cents, and one credit of 120.50 gives the
            ' same, so the upload balances.
            Assert.Equal({"2", "12050", "1", "12050"}, Trailer(xdUpload))
            Assert.Empty(bench.Files("pickup"))
            Assert.Equal({"DEV1_1.xml", "DEV1_2.xml", "DEV2_1.xml"}, bench.Files("processed"))
            Assert.Equal(1, Settings.AifSequenceNumber)

            ' A file that can't be archived would go into the next upload again, so the run says so.
            bench.AddBalancedPair("DEV1.3", "DEV1.4")
            ' An empty file already named DEV1_4.xml in the processed folder makes the move fail,
            ' and the run must throw naming that file.
            File.WriteAllText(Path.Combine(Settings.ProcessedFolder, "DEV1_4.xml"), "")
            Dim ex As IOException = Assert.Throws(Of IOException)(Sub() Generate(False))
            Assert.Contains("DEV1_4.xml", ex.Message)
            ' The second zip is still written, and DEV1_3.xml has moved, but DEV1_4.xml stays in
            ' pick-up.
            Assert.Equal(2, bench.Files("output").Length)
            Assert.Equal({"DEV1_4.xml"}, bench.Files("pickup"))
        End Using
    End Sub

    <Fact>
    Public Sub End_of_day_run_writes_a_final_upload()
        Using bench As New TestBench
            bench.AddBalancedPair("DEV1.1", "DEV1.2")

            Dim grResult As GenerateAifResult = Generate(True)

            ' In its own bench the final run also starts at sequence 000 and ends in F.
            Assert.EndsWith("_000_F.zip", grResult.AifFilePath)
            Assert.Equal("F", ReadUpload(grResult.AifFilePath).Root.Element("HEADER").Element("FILE_IND").Value)
        End Using
    End Sub

    <Fact>
    Public Sub Credit_note_balances_the_debits_or_the_run_stops_in_debit()
        Using bench As New TestBench
            Settings.CreditEnable = True
            ' With credit notes on, the unbalanced debits get a credit named from
            ' CreditGenerateIndex, here 4, giving AifAgg.4.
            Settings.CreditGenerateIndex = 4
            bench.AddCheque("DEV1.1", 100.5D)
            bench.AddCheque("DEV1.2", 25.25D)

            Dim grResult As GenerateAifResult = Generate(False)

            Assert.Equal({"AifAgg.4.txt", "AifAgg.4_BACK.jpg", "AifAgg.4_FRONT.jpg"}, bench.Files("credit"))
            ' The credit's text file holds the debit total, 100.50 + 25.25 = 125.75.
            Assert.Equal("125.75", File.ReadAllText(Path.Combine(bench.Folder("credit"), "AifAgg.4.txt")))
            Using img As Image = Image.FromFile(Path.Combine(bench.Folder("credit"), "AifAgg.4_FRONT.jpg"))
                Assert.Equal(Global.AifAggregator.My.Resources.CreditImage.Size, img.Size)
            End Using
            Dim aeCredit As AifEntry = AifEntry.LoadIntermediate(Path.Combine(bench.Folder("processed"), "AifAgg.4.xml"))
            Assert.True(aeCredit.CheckSignature())
            Assert.Equal(AifEntry.DocumentTypeEnum.Credit, aeCredit.DocumentType)
            Assert.Equal(125.75D, aeCredit.Amount)
            ' The MICR line carries the amount as ten digits of cents, 12575 padded to 0000012575.
            Assert.EndsWith("/0000012575/", aeCredit.MicrLine)
            ' Two debits of 12575 cents in total and one credit of 12575 balance the upload.
            Assert.Equal({"2", "12575", "1", "12575"}, Trailer(ReadUpload(grResult.AifFilePath)))
            Assert.Equal("One hundred and twenty five dollars and seventy five cents", New CreditNote().GetTextStringForValue(125.75D))
            ' At 200 pixels an inch the MICR characters stand 0.125 inch (25 pixels) apart, from
            ' x 1537.5 leftwards. The 7th from the right, the last 0 of "/0000012575/", has its right
            ' stroke 7.5 of 9 glyph units (19.5 pixels) in, at x 1407, in the glyph's middle row.
            Using bmpFront As Bitmap = New CreditNote With {.Amount = 125.75D, .BSB = "032001", .Account = "99887766"}.GenerateCreditFront()
                Assert.True(bmpFront.GetPixel(1407, 643).R < 128)
            End Using
            ' A MicrDraw glyph keeps its bottom stroke inside the bitmap.
            Using bmpZero As Bitmap = MicrDraw.GetCharacterBitmap("0"c, 90, 90, Color.White, Color.Black)
                ' In a 90 by 90 glyph, row 78 lies on the zero's bottom stroke and must be dark.
                Assert.True(bmpZero.GetPixel(45, 78).R < 128)
            End Using
        End Using

        Using bench As New TestBench
            bench.AddCheque("DEV1.1", 10D)

            ' In a fresh bench the lone 10.00 debit has no credit to balance it, so the run throws
            ' before writing or moving anything.
            Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() Generate(False))

            Assert.Contains("in debit", ex.Message)
            Assert.Empty(bench.Files("output"))
            Assert.Equal({"DEV1_1.xml"}, bench.Files("pickup"))
        End Using
    End Sub

    <Fact>
    Public Sub External_sequence_store_hands_out_the_number_after_the_stored_one()
        Using bench As New TestBench
            Settings.AifSequenceSource = clsSettings.SequenceSource.ExternalStore
            Settings.AifSequenceExternalStore = bench.Folder("share")
            Settings.AifSequenceNumber = 7

            ' The first call hands out the local number 7 and creates sequence.dat in the shared
            ' folder.
            Assert.Equal(7, AggregatorSequence.NextSequence())
            Assert.True(File.Exists(Path.Combine(bench.Folder("share"), "sequence.dat")))
            ' Another workstation with a lower local number still gets the shared next one.
            Settings.AifSequenceNumber = 2
            ' The store holds 7, so this call gets 8 although the local number is only 2.
            Assert.Equal(8, AggregatorSequence.NextSequence())
            ' NextGenerate keeps its own count, starting from 0.
            Assert.Equal(0, AggregatorSequence.NextGenerate())
            Assert.Equal(9, AggregatorSequence.NextSequence())
            ' A local number above the store wins.
            Settings.AifSequenceNumber = 20
            ' The store's next number would be 10, but the local 20 is larger and is handed out.
            Assert.Equal(20, AggregatorSequence.NextSequence())
            ' Back on the local counters, no number is handed out twice.
            Settings.AifSequenceSource = clsSettings.SequenceSource.Settings
            ' The local counters have moved past the numbers handed out: 21 after 20, and 1 after
            ' the 0 given by NextGenerate.
            Assert.Equal(21, AggregatorSequence.NextSequence())
            Assert.Equal(1, AggregatorSequence.NextGenerate())
        End Using
    End Sub

    <Fact>
    Public Sub Bad_files_are_counted_by_kind_and_stay_in_the_pick_up_folder()
        Using bench As New TestBench
            bench.AddBalancedPair("DEV1.1", "DEV1.2")
            ' The pick-up holds three kinds of bad file: a signature mismatch, an unparsable file
            ' and a record ID with no dot.
            Dim strTampered As String = bench.AddCheque("DEV1.3", 7D)
            File.WriteAllText(strTampered, File.ReadAllText(strTampered).Replace("<Amount>7</Amount>", "<Amount>70</Amount>"))
            File.WriteAllText(Path.Combine(Settings.PickUpFolder, "broken.xml"), "not xml")
            bench.AddCheque("NODOT", 3D)

            Dim grResult As GenerateAifResult = Generate(False)

            Assert.Equal(2, grResult.SuccessCount)
            Assert.Equal(3, grResult.FailCount)
            Assert.Equal(1, grResult.FailCountSignature)
            Assert.Equal(1, grResult.FailCountLoadFile)
            Assert.Equal(1, grResult.FailCountRecordNumber)
            ' The ordinal sort puts NODOT.xml before broken.xml, since capitals come before lower
            ' case.
            Assert.Equal({"DEV1_3.xml", "NODOT.xml", "broken.xml"}, grResult.BadFiles.Select(Function(bf) bf.FileName).OrderBy(Function(f) f, StringComparer.Ordinal))
            Assert.Contains("1 file could not be parsed.", grResult.GetGenerationErrors())
            ' Every bad file stays in pick-up, so it is tried again in the next run.
            Assert.Equal({"DEV1_3.xml", "NODOT.xml", "broken.xml"}, bench.Files("pickup"))
        End Using
    End Sub

    <Fact>
    Public Sub Runs_that_stop_early_write_and_move_nothing()
        Using bench As New TestBench
            ' An empty pick-up folder throws before either query is asked.
            Dim ex As ApplicationException = Assert.Throws(Of ApplicationException)(Sub() Generate(False))
            Assert.Equal("No AIF files to compile.", ex.Message)

            bench.AddBalancedPair("DEV1.1", "DEV1.2")
            File.WriteAllText(Path.Combine(Settings.PickUpFolder, "broken.xml"), "not xml")
            ' Refusing the bad-file query makes GenerateAif return Nothing instead of throwing.
            Assert.Null(Generate(False, blnAcceptBadFiles:=False))

            ' Refusing the new device also returns Nothing and leaves DEV1 unstored.
            Assert.Null(Generate(False, blnAcceptDevices:=False))
            Assert.False(KnownDeviceManager.IsDeviceKnown("DEV1"))

            Assert.Empty(bench.Files("output"))
            ' Nothing moved: the two good files and broken.xml are still in pick-up.
            Assert.Equal(3, bench.Files("pickup").Length)
            Assert.Empty(bench.Files("processed"))
        End Using
    End Sub
End Class
