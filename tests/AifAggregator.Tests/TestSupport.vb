Imports System.Net
Imports System.Net.Sockets
Imports System.Text

' The tests share modMain.Settings and the machine's settings folder, so they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Puts the machine's own settings files back as they were once the tests are done.
''' </summary>
Public Class MachineSettingsFixture
    Implements IDisposable

    Private ReadOnly m_dicSaved As New Dictionary(Of String, Byte())

    Public Sub New()
        For Each strFile As String In {clsSettings.SettingsFileLocation, clsSettings.SettingsFileLocationBackup}
            m_dicSaved(strFile) = If(File.Exists(strFile), File.ReadAllBytes(strFile), Nothing)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each kvp As KeyValuePair(Of String, Byte()) In m_dicSaved
            If kvp.Value Is Nothing Then File.Delete(kvp.Key) Else File.WriteAllBytes(kvp.Key, kvp.Value)
        Next
    End Sub
End Class

<CollectionDefinition("Machine settings")>
Public Class MachineSettingsCollection
    Implements ICollectionFixture(Of MachineSettingsFixture)
End Class

''' <summary>
''' Temporary pick-up, processed, output, credit and share folders, with configured settings
''' pointing at them in modMain.Settings.
''' </summary>
Friend Class TestBench
    Implements IDisposable

    Private m_intCheques As Integer

    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "aif-test-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        Settings = New clsSettings With {
            .Configured = True,
            .PickUpFolder = Folder("pickup"),
            .ProcessedFolder = Folder("processed"),
            .OutputFolder = Folder("output"),
            .CreditSaveFolder = Folder("credit"),
            .AifAppointerMnemonic = "ABC",
            .AifAppointerName = "Test Appointer",
            .AifAppointerBranchID = "BR01",
            .AifAppointerBranchName = "Main Branch",
            .AifStateCapital = "S",
            .AifBSBCollectingFI = "123-456",
            .CreditBSB = "032-001",
            .CreditAccount = "99887766",
            .CreditFrom = "Test Appointer Pty Ltd",
            .CreditAuthorizedBy = "Jane Citizen",
            .EMailFrom = "aif@example.com"}
    End Sub

    Public Function Folder(ByVal strName As String) As String
        Dim strPath As String = Path.Combine(Root, strName)
        Directory.CreateDirectory(strPath)
        Return strPath
    End Function

    Public Function Files(ByVal strName As String) As String()
        Return Directory.GetFiles(Folder(strName)).Select(Function(f) Path.GetFileName(f)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()
    End Function

    ''' <summary>
    ''' Writes a signed intermediate file for the record ID "serial.sequence" into the pick-up
    ''' folder, the way the scanning station does.
    ''' </summary>
    Public Function AddCheque(ByVal strRecordID As String, ByVal decAmount As Decimal,
                              Optional ByVal strAccount As String = Nothing,
                              Optional ByVal blnCredit As Boolean = False,
                              Optional ByVal strAuxDom As String = "000123",
                              Optional ByVal blnRepaired As Boolean = False) As String
        Dim strFile As String = Path.Combine(Settings.PickUpFolder, strRecordID.Replace("."c, "_"c) & ".xml")
        ' Each cheque gets its own account unless told otherwise, so none is a duplicate.
        m_intCheques += 1
        strAccount = If(strAccount, CStr(1000000 + m_intCheques))
        Dim aeEntry As New AifEntry With {
            .CustRecordID = strRecordID, .Amount = decAmount, .Account = strAccount, .AuxDom = strAuxDom,
            .BSB = "062000", .TransactionCode = "13", .ExAuxDom = "", .MicrRepaired = blnRepaired,
            .MicrLine = "U" & strAuxDom & " U062-000T " & strAccount & "U 13",
            .DocumentType = If(blnCredit, AifEntry.DocumentTypeEnum.Credit, AifEntry.DocumentTypeEnum.Debit),
            .FrontImage = Png(Color.LightYellow), .BackImage = Png(Color.LightBlue)}
        aeEntry.SaveIntermediate(strFile)
        Return strFile
    End Function

    ''' <summary>
    ''' A debit and a credit of the same amount, so the upload balances without a credit note.
    ''' </summary>
    Public Sub AddBalancedPair(ByVal strDebitID As String, ByVal strCreditID As String)
        AddCheque(strDebitID, 5D)
        AddCheque(strCreditID, 5D, blnCredit:=True)
    End Sub

    Private Shared Function Png(ByVal cColour As Color) As Byte()
        Using bmp As New Bitmap(80, 36)
            Using g As Graphics = Graphics.FromImage(bmp)
                g.Clear(cColour)
            End Using
            Using ms As New MemoryStream()
                bmp.Save(ms, Imaging.ImageFormat.Png)
                Return ms.ToArray()
            End Using
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(Root, True)
    End Sub
End Class

''' <summary>
''' A one-message SMTP server on the loopback address. It gives up after fifteen seconds.
''' </summary>
Friend Class SmtpCatcher
    Private ReadOnly m_tlListener As New TcpListener(IPAddress.Loopback, 0)
    Private ReadOnly m_tskServe As Task(Of String)

    Public ReadOnly Recipients As New List(Of String)

    Public Sub New()
        m_tlListener.Start()
        m_tskServe = Task.Run(AddressOf Serve)
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return DirectCast(m_tlListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    ''' <summary>
    ''' The message as it was sent after DATA, headers included.
    ''' </summary>
    Public Function Message() As String
        Dim blnDone As Boolean = m_tskServe.Wait(15000)
        m_tlListener.Stop()
        If Not blnDone Then Throw New TimeoutException("No message reached the SMTP server.")
        Return m_tskServe.Result
    End Function

    Private Function Serve() As String
        Dim sbData As New StringBuilder()
        Using tcClient As TcpClient = m_tlListener.AcceptTcpClient()
            tcClient.ReceiveTimeout = 15000
            Dim srReader As New StreamReader(tcClient.GetStream(), Encoding.ASCII)
            Dim swWriter As New StreamWriter(tcClient.GetStream(), Encoding.ASCII) With {.AutoFlush = True, .NewLine = vbCrLf}
            swWriter.WriteLine("220 localhost")
            Do
                Dim strLine As String = srReader.ReadLine()
                If strLine Is Nothing Then Exit Do
                Dim strCommand As String = strLine.ToUpperInvariant()
                If strCommand.StartsWith("RCPT TO:") Then
                    Recipients.Add(strLine.Substring(8).Trim(" "c, "<"c, ">"c))
                ElseIf strCommand = "DATA" Then
                    swWriter.WriteLine("354 go ahead")
                    strLine = srReader.ReadLine()
                    While strLine IsNot Nothing AndAlso strLine <> "."
                        sbData.AppendLine(strLine)
                        strLine = srReader.ReadLine()
                    End While
                ElseIf strCommand = "QUIT" Then
                    swWriter.WriteLine("221 bye")
                    Exit Do
                End If
                swWriter.WriteLine("250 ok")
            Loop
        End Using
        Return sbData.ToString()
    End Function
End Class

Friend Module DialogHelper
    ''' <summary>
    ''' Once a form of type T is shown on this thread's message loop, runs actOnForm on it. The
    ''' form is closed afterwards if the action left it open, so a failing check never hangs.
    ''' </summary>
    Friend Sub WhenShown(Of T As Form)(ByVal actOnForm As Action(Of T))
        Dim tmrPoll As New Timer With {.Interval = 200}
        AddHandler tmrPoll.Tick,
            Sub()
                Dim frm As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                If frm Is Nothing OrElse Not frm.Visible Then Return
                tmrPoll.Stop()
                Try
                    actOnForm(frm)
                Finally
                    If frm.Visible Then frm.Close()
                End Try
            End Sub
        tmrPoll.Start()
    End Sub

    ''' <summary>
    ''' Calls a control's protected On... method, as Windows does for a key, a click or a focus
    ''' change.
    ''' </summary>
    Friend Sub Raise(ByVal ctl As Control, ByVal strMethod As String, ByVal eaArgs As EventArgs)
        ctl.GetType().GetMethod(strMethod, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(ctl, {eaArgs})
    End Sub
End Module

''' <summary>
''' The program's log file in the machine's settings folder.
''' </summary>
Friend Module MachineLog
    Private ReadOnly ms_strLog As String = Path.Combine(clsSettings.SettingsFolder, "Logs", "AifAggregatorLog.log")

    Friend Function Length() As Long
        Return If(File.Exists(ms_strLog), New FileInfo(ms_strLog).Length, 0)
    End Function

    ''' <summary>
    ''' What was written after lngStart bytes.
    ''' </summary>
    Friend Function Since(ByVal lngStart As Long) As String
        Using fs As New FileStream(ms_strLog, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
            fs.Seek(lngStart, SeekOrigin.Begin)
            Return New StreamReader(fs).ReadToEnd()
        End Using
    End Function
End Module
