' Collects AifEntry items and writes them out as one zipped transmission file. Each of Add, Remove
' and Clear reruns UpdateTotals so the debit and credit counters follow the list. SaveFile builds
' an XML document in this order: a header taken from the public fields, every debit item, every
' credit item, and a trailer of counts and totals. It then stores that XML and an uppercase hex
' SHA-512 digest of its bytes as two entries in one zip. Set SequenceNumber and IsFinal before
' calling SaveFile, because both the header and the file name read them.
Option Strict Off
Option Explicit On
Option Infer Off

Imports System
Imports System.Collections.Generic
Imports System.Collections
Imports System.IO
Imports System.Xml
Imports System.Linq
Imports System.Text
Imports System.Security.Cryptography
Imports ICSharpCode.SharpZipLib.Zip

Public Class AifDocument
    Implements ICollection(Of AifEntry)

    ''' <summary>
    ''' Header values. The constructor fills the first three from Settings. SequenceNumber and
    ''' IsFinal also go into the zip file name.
    ''' </summary>
    Public BsbCollectingFI As String
    Public AppointerMnemonic As String
    Public AppointerName As String
    Public SequenceNumber As Integer
    Public IsFinal As Boolean

    ''' <summary>
    ''' Cached results of UpdateTotals. They reflect entries as of the last Add, Remove, Clear or
    ''' save. A later change to an entry's Amount or DocumentType does not show here until one of
    ''' those runs again.
    ''' </summary>
    Private m_intDebitCount As Integer
    Private m_decDebitTotal As Decimal
    Private m_intCreditCount As Integer
    Private m_decCreditTotal As Decimal

    Public ReadOnly Property DebitCount As Integer
        Get
            Return m_intDebitCount
        End Get
    End Property

    Public ReadOnly Property DebitTotal As Decimal
        Get
            Return m_decDebitTotal
        End Get
    End Property

    Public ReadOnly Property CreditCount As Integer
        Get
            Return m_intCreditCount
        End Get
    End Property

    Public ReadOnly Property CreditAmount As Decimal
        Get
            Return m_decCreditTotal
        End Get
    End Property

    Public Sub New()
        BsbCollectingFI = Settings.AifBSBCollectingFI
        AppointerMnemonic = Settings.AifAppointerMnemonic
        AppointerName = Settings.AifAppointerName
        SequenceNumber = 0
        IsFinal = False
    End Sub

    ''' <summary>
    ''' Returns the full path of the zip written into strSaveFolder. FileMode.Create replaces any
    ''' existing file with the same name.
    ''' </summary>
    Public Function SaveFile(ByVal strSaveFolder As String) As String
        Dim strFilePath As String

        ' One timestamp is captured so that the transmission date, creation date and creation time
        ' in the header agree with each other.
        Dim dtNow As DateTime = DateTime.Now
        Dim abytXml() As Byte
        Using ms As New MemoryStream()
            Dim xwSettings As New XmlWriterSettings()
            xwSettings.Encoding = Encoding.UTF8
            xwSettings.Indent = True
            xwSettings.IndentChars = " "
            xwSettings.NewLineHandling = NewLineHandling.Entitize
            xwSettings.NewLineOnAttributes = False
            xwSettings.OmitXmlDeclaration = False

            ' The writer is disposed before ms.ToArray runs, so all buffered XML has been flushed
            ' into the memory stream first.
            Using xw As XmlWriter = XmlWriter.Create(ms, xwSettings)
                Dim xdDocument As XDocument = CreateXml(dtNow)
                xdDocument.Save(xw)
            End Using

            abytXml = ms.ToArray()
        End Using

        ' The digest covers exactly the bytes stored in the XML entry. A reader hashing that entry
        ' therefore gets the same 128-character uppercase hex string, which is stored as ASCII.
        Dim strHash As String = GenerateHash(abytXml)
        Dim abytHash() As Byte = Encoding.ASCII.GetBytes(strHash)

        Dim strFileNameBase As String = GetFileNameBase()
        ' For SequenceNumber 7 and IsFinal True, the name is "AIF_" plus the date, the mnemonic
        ' and the state capital setting, ending in "_007_F.zip".
        strFilePath = Path.Combine(strSaveFolder, strFileNameBase & ".zip")

        Using zfsOutputStream As New FileStream(strFilePath, FileMode.Create)
            Using zocZipStream As New ZipOutputStream(zfsOutputStream)
                zocZipStream.SetLevel(9)

                ' Both entries share the base name and differ only in the .XML and .HASH
                ' extensions.
                Dim zeFileEntry As New ZipEntry(strFileNameBase & ".XML")
                zeFileEntry.DateTime = DateTime.Now
                zeFileEntry.Size = abytXml.Length
                zocZipStream.PutNextEntry(zeFileEntry)
                zocZipStream.Write(abytXml, 0, abytXml.Length)

                zeFileEntry = New ZipEntry(strFileNameBase & ".HASH")
                zeFileEntry.DateTime = DateTime.Now
                zeFileEntry.Size = abytHash.Length
                zocZipStream.PutNextEntry(zeFileEntry)
                zocZipStream.Write(abytHash, 0, abytHash.Length)

                ' Finish writes the zip's closing directory before the two streams are disposed.
                zocZipStream.Finish()
            End Using
        End Using

        Return strFilePath
    End Function

    ''' <summary>
    ''' Items are emitted in two passes so that all debits precede all credits, whatever order they
    ''' were added in. Within each group the list order is kept. An entry whose DocumentType is
    ''' neither value is written in neither pass.
    ''' </summary>
    Private Function CreateXml(ByVal dtNow As DateTime) As XDocument
        Dim xdReturn As New XDocument()

        Dim xeDocument As New XElement("Document")
        xeDocument.Add(CreateHeader(dtNow))

        For Each item As AifEntry In m_lstItems
            If item.DocumentType = AifEntry.DocumentTypeEnum.Debit Then
                xeDocument.Add(item.Save())
            End If
        Next

        For Each item As AifEntry In m_lstItems
            If item.DocumentType = AifEntry.DocumentTypeEnum.Credit Then
                xeDocument.Add(item.Save())
            End If
        Next

        ' The trailer goes last and recomputes the totals itself.
        xeDocument.Add(CreateTrailer())

        xdReturn.Add(xeDocument)

        Return xdReturn
    End Function

    ''' <summary>
    ''' SEQ_NUMBER is padded to at least three digits, so 7 becomes "007". FILE_IND is "F" when
    ''' IsFinal is set and "I" otherwise.
    ''' </summary>
    Private Function CreateHeader(ByVal dtNow As DateTime) As XElement
        Dim xeHeader As New XElement("HEADER", _
            New XElement("TRANSMISSION_DATE", dtNow.ToString("yyyyMMdd")), _
            New XElement("BSB_COLLECTING_FI", Sanitize(BsbCollectingFI)), _
            New XElement("CUSTOMER_ID", AppointerMnemonic), _
            New XElement("APPOINTER_NAME", AppointerName), _
            New XElement("DATE_FILE_CREATED", dtNow.ToString("yyyyMMdd")), _
            New XElement("TIME_FILE_CREATED", dtNow.ToString("HHmmss")), _
            New XElement("SEQ_NUMBER", SequenceNumber.ToString("000")), _
            New XElement("FILE_IND", IIf(IsFinal, "F", "I")))
        Return xeHeader
    End Function

    Private Function CreateTrailer() As XElement
        ' Recounting here makes the trailer match the items just written, even if entries changed
        ' after they were added.
        UpdateTotals()

        ' Values are written in hundredths with no decimal point. For example, debits of 12.34 and
        ' 5.00 give DEBIT_ITEMS "2" and DEBIT_VALUE "1734".
        Dim xeTrailer As New XElement("TRAILER", _
            New XElement("DEBIT_ITEMS", m_intDebitCount.ToString()), _
            New XElement("DEBIT_VALUE", (m_decDebitTotal * 100D).ToString("0")), _
            New XElement("CREDIT_ITEMS", m_intCreditCount.ToString()), _
            New XElement("CREDIT_VALUE", (m_decCreditTotal * 100D).ToString("0")))
        Return xeTrailer
    End Function

    ''' <summary>
    ''' Zeroes every counter first, so repeated calls do not accumulate. An empty list leaves all
    ''' four at zero.
    ''' </summary>
    Public Sub UpdateTotals()
        m_intDebitCount = 0
        m_decDebitTotal = 0D
        m_intCreditCount = 0
        m_decCreditTotal = 0D

        For Each item As AifEntry In m_lstItems
            Select Case item.DocumentType
                Case AifEntry.DocumentTypeEnum.Debit
                    m_intDebitCount += 1
                    m_decDebitTotal += item.Amount
                Case AifEntry.DocumentTypeEnum.Credit
                    m_intCreditCount += 1
                    m_decCreditTotal += item.Amount
            End Select
        Next
    End Sub

    ''' <summary>
    ''' SHA-512 yields 64 bytes, and each is written as two uppercase hex digits. The result is 128
    ''' characters; for example, byte 10 becomes "0A".
    ''' </summary>
    Private Function GenerateHash(ByVal abytInput() As Byte) As String
        Dim sb As New StringBuilder()

        Dim abytHash() As Byte
        Using sha512Managed As New System.Security.Cryptography.SHA512Managed()
            abytHash = sha512Managed.ComputeHash(abytInput)
        End Using

        For intCounter As Integer = 0 To abytHash.Length - 1
            sb.Append(abytHash(intCounter).ToString("X2"))
        Next

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Reads its own DateTime.Now rather than the timestamp SaveFile captured for the XML.
    ''' </summary>
    Private Function GetFileNameBase() As String
        GetFileNameBase = "AIF_" & DateTime.Now.ToString("yyyyMMdd") & "_" & _
                          AppointerMnemonic & "_" & Settings.AifStateCapital & "_" & _
                          SequenceNumber.ToString("000") & "_" & IIf(IsFinal, "F", "I")
    End Function

#Region "ICollection Members"

    ''' <summary>
    ''' Backing list whose insertion order CreateXml preserves within each document type.
    ''' </summary>
    Private m_lstItems As New List(Of AifEntry)

    Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of AifEntry).Count
        Get
            Return m_lstItems.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of AifEntry).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Duplicates are allowed: the same entry added twice is written and counted twice. Entries
    ''' must not be Nothing, because UpdateTotals reads each entry's DocumentType.
    ''' </summary>
    Public Sub Add(ByVal item As AifEntry) Implements System.Collections.Generic.ICollection(Of AifEntry).Add
        m_lstItems.Add(item)
        UpdateTotals()
    End Sub

    Public Sub Clear() Implements System.Collections.Generic.ICollection(Of AifEntry).Clear
        m_lstItems.Clear()
        UpdateTotals()
    End Sub

    ''' <summary>
    ''' AifEntry does not override Equals, so Contains and Remove match by reference, not by field
    ''' values.
    ''' </summary>
    Public Function Contains(ByVal item As AifEntry) As Boolean Implements System.Collections.Generic.ICollection(Of AifEntry).Contains
        Return m_lstItems.Contains(item)
    End Function

    Public Sub CopyTo(ByVal array() As AifEntry, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of AifEntry).CopyTo
        m_lstItems.CopyTo(array, arrayIndex)
    End Sub

    ''' <summary>
    ''' Removes only the first occurrence. Totals are recomputed even when nothing was removed, and
    ''' the result reports whether a match was found.
    ''' </summary>
    Public Function Remove(ByVal item As AifEntry) As Boolean Implements System.Collections.Generic.ICollection(Of AifEntry).Remove
        Dim blnReturn As Boolean = m_lstItems.Remove(item)
        UpdateTotals()
        Return blnReturn
    End Function

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of AifEntry) Implements System.Collections.Generic.IEnumerable(Of AifEntry).GetEnumerator
        Return m_lstItems.GetEnumerator
    End Function

    ''' <summary>
    ''' Non-generic enumerator required by IEnumerable; it walks the same list.
    ''' </summary>
    Private Function IEnumerable_GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return m_lstItems.GetEnumerator
    End Function

#End Region

End Class
