' Holds one item's account fields, amount, type, branch details and front and back image bytes,
' and raises PropertyChanged for each change. An entry moves through three forms. The first is an
' intermediate XML file written and read by XmlSerializer through SaveIntermediate,
' LoadIntermediate and LoadIntermediateString. The second is a signature check. The third is the
' ITEM element that AifDocument places in its output. SaveIntermediate stamps Signature with an
' HMAC-SHA512 over the text fields and both images before serializing. After loading,
' CheckSignature recomputes that value to detect changes to any signed field or image. Hash is a
' pipe-joined key of five string fields that their setters rebuild.
Option Strict On
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Text
Imports System.Xml.Linq
Imports System.Xml.Serialization
Imports System.ComponentModel
Imports System.Security.Cryptography

<Serializable()>
Public Class AifEntry
    Implements INotifyPropertyChanged

    Public Event PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Implements INotifyPropertyChanged.PropertyChanged

    Private m_strExAuxDom As String
    Private m_strAuxDom As String
    Private m_strBSB As String
    Private m_strAccount As String
    Private m_strTransactionCode As String
    Private m_decAmount As Decimal
    Private m_blnMicrRepaired As Boolean
    Private m_strCustRecordID As String
    Private m_dteDocumentType As DocumentTypeEnum
    Private m_strAifAppointerBranchID As String
    Private m_strAifAppointerBranchName As String
    Private m_strMicrLine As String
    Private m_abytFrontImage() As Byte
    Private m_abytBackImage() As Byte

    ''' <summary>
    ''' Base64 HMAC produced by GetSignature. It is serialized with the entry but is not itself part
    ''' of the signed data.
    ''' </summary>
    Private m_strSignature As String

    ''' <summary>
    ''' Not serialized and not signed; only LoadIntermediateString sets it.
    ''' </summary>
    Private m_strFileSource As String

    ''' <summary>
    ''' Starts as four separators, which is the same value the setters produce when all five key
    ''' fields are empty or Nothing.
    ''' </summary>
    Private m_strHash As String = "||||"

    Public Enum DocumentTypeEnum
        Debit
        Credit
    End Enum

    Public Property ExAuxDom As String
        Get
            Return Me.m_strExAuxDom
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strExAuxDom, value) Then
                Me.m_strExAuxDom = value
                ' Builds the key in the order ExAuxDom, BSB, Account, AuxDom, TransactionCode,
                ' with Nothing treated as empty. For example, BSB "123456" and Account "789" alone
                ' give "|123456|789||". This order differs from GetSignature, which puts AuxDom
                ' second.
                m_strHash = If(Me.m_strExAuxDom, String.Empty) & "|" & _
                            If(Me.m_strBSB, String.Empty) & "|" & _
                            If(Me.m_strAccount, String.Empty) & "|" & _
                            If(Me.m_strAuxDom, String.Empty) & "|" & _
                            If(Me.m_strTransactionCode, String.Empty)
                OnPropertyChanged("ExAuxDom")
                OnPropertyChanged("Hash")
            End If
        End Set
    End Property

    Public Property AuxDom As String
        Get
            Return Me.m_strAuxDom
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strAuxDom, value) Then
                Me.m_strAuxDom = value
                ' Same key rebuild as in ExAuxDom. Hash changes together with each of the five key
                ' fields and raises its own notification after the field's notification.
                m_strHash = If(Me.m_strExAuxDom, String.Empty) & "|" & _
                            If(Me.m_strBSB, String.Empty) & "|" & _
                            If(Me.m_strAccount, String.Empty) & "|" & _
                            If(Me.m_strAuxDom, String.Empty) & "|" & _
                            If(Me.m_strTransactionCode, String.Empty)
                OnPropertyChanged("AuxDom")
                OnPropertyChanged("Hash")
            End If
        End Set
    End Property

    Public Property BSB As String
        Get
            Return Me.m_strBSB
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strBSB, value) Then
                Me.m_strBSB = value
                m_strHash = If(Me.m_strExAuxDom, String.Empty) & "|" & _
                            If(Me.m_strBSB, String.Empty) & "|" & _
                            If(Me.m_strAccount, String.Empty) & "|" & _
                            If(Me.m_strAuxDom, String.Empty) & "|" & _
                            If(Me.m_strTransactionCode, String.Empty)
                OnPropertyChanged("BSB")
                OnPropertyChanged("Hash")
            End If
        End Set
    End Property

    Public Property Account As String
        Get
            Return Me.m_strAccount
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strAccount, value) Then
                Me.m_strAccount = value
                m_strHash = If(Me.m_strExAuxDom, String.Empty) & "|" & _
                            If(Me.m_strBSB, String.Empty) & "|" & _
                            If(Me.m_strAccount, String.Empty) & "|" & _
                            If(Me.m_strAuxDom, String.Empty) & "|" & _
                            If(Me.m_strTransactionCode, String.Empty)
                OnPropertyChanged("Account")
                OnPropertyChanged("Hash")
            End If
        End Set
    End Property

    Public Property TransactionCode As String
        Get
            Return Me.m_strTransactionCode
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strTransactionCode, value) Then
                Me.m_strTransactionCode = value
                m_strHash = If(Me.m_strExAuxDom, String.Empty) & "|" & _
                            If(Me.m_strBSB, String.Empty) & "|" & _
                            If(Me.m_strAccount, String.Empty) & "|" & _
                            If(Me.m_strAuxDom, String.Empty) & "|" & _
                            If(Me.m_strTransactionCode, String.Empty)
                OnPropertyChanged("TransactionCode")
                OnPropertyChanged("Hash")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Amount is not part of Hash, so a change raises only the Amount notification.
    ''' </summary>
    Public Property Amount As Decimal
        Get
            Return Me.m_decAmount
        End Get
        Set(ByVal value As Decimal)
            ' Decimal equality ignores scale. Setting 1.00 when 1.0 is stored counts as no change:
            ' the old value stays and no event is raised.
            If Not Object.Equals(Me.m_decAmount, value) Then
                Me.m_decAmount = value
                OnPropertyChanged("Amount")
            End If
        End Set
    End Property

    Public Property MicrRepaired As Boolean
        Get
            Return Me.m_blnMicrRepaired
        End Get
        Set(ByVal value As Boolean)
            If Not Object.Equals(Me.m_blnMicrRepaired, value) Then
                Me.m_blnMicrRepaired = value
                OnPropertyChanged("MicrRepaired")
            End If
        End Set
    End Property

    Public Property CustRecordID As String
        Get
            Return Me.m_strCustRecordID
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strCustRecordID, value) Then
                Me.m_strCustRecordID = value
                OnPropertyChanged("CustRecordID")
            End If
        End Set
    End Property

    Public Property DocumentType As DocumentTypeEnum
        Get
            Return Me.m_dteDocumentType
        End Get
        Set(ByVal value As DocumentTypeEnum)
            If Not Object.Equals(Me.m_dteDocumentType, value) Then
                Me.m_dteDocumentType = value
                OnPropertyChanged("DocumentType")
            End If
        End Set
    End Property

    Public Property AifAppointerBranchID As String
        Get
            Return Me.m_strAifAppointerBranchID
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strAifAppointerBranchID, value) Then
                Me.m_strAifAppointerBranchID = value
                OnPropertyChanged("AifAppointerBranchID")
            End If
        End Set
    End Property

    Public Property AifAppointerBranchName As String
        Get
            Return Me.m_strAifAppointerBranchName
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strAifAppointerBranchName, value) Then
                Me.m_strAifAppointerBranchName = value
                OnPropertyChanged("AifAppointerBranchName")
            End If
        End Set
    End Property

    Public Property MicrLine As String
        Get
            Return Me.m_strMicrLine
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strMicrLine, value) Then
                Me.m_strMicrLine = value
                OnPropertyChanged("MicrLine")
            End If
        End Set
    End Property

    ''' <summary>
    ''' There is no equality check here, so every assignment raises PropertyChanged, even with the
    ''' same array. GetSignature reads this array's Length and Save base64-encodes it, so it must be
    ''' set before either runs.
    ''' </summary>
    Public Property FrontImage As Byte()
        Get
            Return Me.m_abytFrontImage
        End Get
        Set(ByVal value As Byte())
            Me.m_abytFrontImage = value
            OnPropertyChanged("FrontImage")
        End Set
    End Property

    ''' <summary>
    ''' Same as FrontImage: the value is stored and announced on every set. GetSignature and Save
    ''' also need this array.
    ''' </summary>
    Public Property BackImage As Byte()
        Get
            Return Me.m_abytBackImage
        End Get
        Set(ByVal value As Byte())
            Me.m_abytBackImage = value
            OnPropertyChanged("BackImage")
        End Set
    End Property

    Public Property Signature As String
        Get
            Return Me.m_strSignature
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strSignature, value) Then
                Me.m_strSignature = value
                OnPropertyChanged("Signature")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Excluded from the intermediate XML, so a loaded entry's source comes only from the argument
    ''' passed to LoadIntermediateString.
    ''' </summary>
    <XmlIgnore()>
    Public Property FileSource As String
        Get
            Return Me.m_strFileSource
        End Get
        Set(ByVal value As String)
            If Not Object.Equals(Me.m_strFileSource, value) Then
                Me.m_strFileSource = value
                OnPropertyChanged("FileSource")
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read-only and XmlIgnore'd. A loaded entry gets its Hash from the setters that run during
    ''' deserialization.
    ''' </summary>
    <XmlIgnore()>
    Public ReadOnly Property Hash As String
        Get
            Return Me.m_strHash
        End Get
    End Property

    ''' <summary>
    ''' Deserialization assigns through the public setters, so Hash is rebuilt. Signature is
    ''' restored exactly as stored and is not compared with the content; only CheckSignature does
    ''' that.
    ''' </summary>
    Public Shared Function LoadIntermediateString(ByVal strIntermediate As String, ByVal strFileSource As String) As AifEntry
        Dim xsAifEntry As New XmlSerializer(GetType(AifEntry))
        Dim ret As AifEntry

        Using srReader As New StringReader(strIntermediate)
            ret = CType(xsAifEntry.Deserialize(srReader), AifEntry)
        End Using

        ret.FileSource = strFileSource

        Return ret
    End Function

    ''' <summary>
    ''' Same as LoadIntermediateString but reads from a file opened read-only, and leaves FileSource
    ''' as Nothing.
    ''' </summary>
    Public Shared Function LoadIntermediate(ByVal strFilePath As String) As AifEntry
        Dim xsAifEntry As New XmlSerializer(GetType(AifEntry))
        Dim ret As AifEntry

        Using fsStream As New FileStream(strFilePath, FileMode.Open, FileAccess.Read)
            ret = CType(xsAifEntry.Deserialize(fsStream), AifEntry)
        End Using

        Return ret
    End Function

    ''' <summary>
    ''' Returns False when no signature is present. Otherwise it is an exact, case-sensitive
    ''' comparison of the stored base64 with a freshly computed one.
    ''' </summary>
    Public Function CheckSignature() As Boolean
        Return (Not String.IsNullOrEmpty(Signature)) AndAlso (Signature.Equals(GetSignature()))
    End Function

    ''' <summary>
    ''' Signed text is
    ''' ExAuxDom|AuxDom|BSB|Account|TransactionCode|Amount|MicrRepaired|CustRecordID|DocumentType|branch
    ''' ID|branch name|MicrLine, with Nothing treated as empty. For example, Amount 12.5, an
    ''' unrepaired line and a debit contribute "|12.5|False|", then the record ID, then "|Debit|".
    ''' </summary>
    Private Function GetSignature() As String
        Dim sb As New StringBuilder()
        ' UTF-8 without a byte order mark, so the signed bytes begin directly with the text.
        Dim enc As New UTF8Encoding(False)
        If Me.ExAuxDom IsNot Nothing Then sb.Append(Me.ExAuxDom)
        sb.Append("|")
        If Me.AuxDom IsNot Nothing Then sb.Append(Me.AuxDom)
        sb.Append("|")
        If Me.BSB IsNot Nothing Then sb.Append(Me.BSB)
        sb.Append("|")
        If Me.Account IsNot Nothing Then sb.Append(Me.Account)
        sb.Append("|")
        If Me.TransactionCode IsNot Nothing Then sb.Append(Me.TransactionCode)
        sb.Append("|" & Me.Amount.ToString() & "|" & Me.MicrRepaired.ToString() & "|")
        If Me.CustRecordID IsNot Nothing Then sb.Append(Me.CustRecordID)
        sb.Append("|" & Me.DocumentType.ToString() & "|")
        If Me.AifAppointerBranchID IsNot Nothing Then sb.Append(Me.AifAppointerBranchID)
        sb.Append("|")
        If Me.AifAppointerBranchName IsNot Nothing Then sb.Append(Me.AifAppointerBranchName)
        sb.Append("|")
        If Me.MicrLine IsNot Nothing Then sb.Append(Me.MicrLine)
        Dim abytStringData() As Byte = enc.GetBytes(sb.ToString())
        ' The buffer holds the text bytes, then the front image, then the back image. For 40 text
        ' bytes, a 1000-byte front and an 800-byte back, it is 1840 bytes long, with the front at
        ' offset 40 and the back at offset 1040.
        Dim abytData(0 To abytStringData.Length + Me.FrontImage.Length + Me.BackImage.Length - 1) As Byte
        Array.Copy(abytStringData, 0, abytData, 0, abytStringData.Length)
        Array.Copy(Me.FrontImage, 0, abytData, abytStringData.Length, Me.FrontImage.Length)
        Array.Copy(Me.BackImage, 0, abytData, abytStringData.Length + Me.FrontImage.Length, Me.BackImage.Length)

        ' Placeholder signing key (64 bytes)
        Dim abytKey As Byte() = New Byte() {
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0,
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0,
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0,
            &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0
        }
        Dim abytHmacResult() As Byte
        ' HMAC-SHA512 over the whole buffer gives 64 bytes, which Convert.ToBase64String turns
        ' into 88 characters.
        Using Hmac As New HMACSHA512(abytKey)
            abytHmacResult = Hmac.ComputeHash(abytData)
        End Using

        Return Convert.ToBase64String(abytHmacResult)
    End Function

    ''' <summary>
    ''' Signature is refreshed first, so the file carries an HMAC of the current content. The
    ''' existing file at strFilePath is replaced.
    ''' </summary>
    Public Sub SaveIntermediate(ByVal strFilePath As String)
        Dim xsAifEntry As New XmlSerializer(GetType(AifEntry))

        Me.Signature = GetSignature()

        Using fsStream As New FileStream(strFilePath, FileMode.Create, FileAccess.Write)
            xsAifEntry.Serialize(fsStream, Me)
        End Using
    End Sub

    ''' <summary>
    ''' Writes the children in a fixed order. An empty element stands in for each missing optional
    ''' value, so every ITEM has the same set of children apart from DOCTYPE.
    ''' </summary>
    Public Function Save() As XElement
        Dim xeItem As New XElement("ITEM")

        If Not String.IsNullOrEmpty(Me.ExAuxDom) Then
            ' The value is padded on the left with zeros to 11 characters, or cut to its rightmost
            ' 11.
            xeItem.Add(New XElement("EXAUXDOM", RightAlignZeroFill(Sanitize(Me.ExAuxDom), 11)))
        Else
            xeItem.Add(New XElement("EXAUXDOM"))
        End If

        If Not String.IsNullOrEmpty(Me.AuxDom) Then
            xeItem.Add(New XElement("AUXDOM", RightAlignZeroFill(Sanitize(Me.AuxDom), 9)))
        Else
            xeItem.Add(New XElement("AUXDOM"))
        End If

        xeItem.Add(New XElement("BSB", Me.BSB))

        ' Account has no empty check. It is always padded to 23; for example, "12345" becomes 18
        ' zeros followed by "12345".
        xeItem.Add(New XElement("ACCOUNT", RightAlignZeroFill(Sanitize(Me.Account), 23)))

        If Not String.IsNullOrEmpty(Me.TransactionCode) Then
            xeItem.Add(New XElement("TRANCODE", Sanitize(Me.TransactionCode)))
        Else
            xeItem.Add(New XElement("TRANCODE"))
        End If

        ' Written in hundredths, so 250.75 becomes "25075".
        xeItem.Add(New XElement("AMOUNT", (Me.Amount * 100D).ToString("0")))

        If Me.MicrRepaired Then
            xeItem.Add(New XElement("CUST_REP_IND", "1"))
        Else
            xeItem.Add(New XElement("CUST_REP_IND", "0"))
        End If

        If Not String.IsNullOrEmpty(Me.CustRecordID) Then
            xeItem.Add(New XElement("CUST_REC_ID", Me.CustRecordID))
        Else
            xeItem.Add(New XElement("CUST_REC_ID"))
        End If

        ' Only Debit and Credit produce a DOCTYPE element; any other value omits it.
        Select Case DocumentType
            Case DocumentTypeEnum.Debit
                xeItem.Add(New XElement("DOCTYPE", "DBT"))
            Case DocumentTypeEnum.Credit
                xeItem.Add(New XElement("DOCTYPE", "CRT"))
        End Select

        ' The entry's own branch ID takes priority. Settings supplies the fallback, and an empty
        ' element is written when neither has a value. The branch name below follows the same
        ' rule.
        If Not String.IsNullOrEmpty(Me.AifAppointerBranchID) Then
            xeItem.Add(New XElement("CUST_BCH_ID", Sanitize(Me.AifAppointerBranchID)))
        ElseIf Not String.IsNullOrEmpty(Settings.AifAppointerBranchID) Then
            xeItem.Add(New XElement("CUST_BCH_ID", Sanitize(Settings.AifAppointerBranchID)))
        Else
            xeItem.Add(New XElement("CUST_BCH_ID"))
        End If

        If Not String.IsNullOrEmpty(Me.AifAppointerBranchName) Then
            xeItem.Add(New XElement("CUST_BCH_NAME", Me.AifAppointerBranchName))
        ElseIf Not String.IsNullOrEmpty(Settings.AifAppointerBranchName) Then
            xeItem.Add(New XElement("CUST_BCH_NAME", Settings.AifAppointerBranchName))
        Else
            xeItem.Add(New XElement("CUST_BCH_NAME"))
        End If

        If Not String.IsNullOrEmpty(Me.MicrLine) Then
            xeItem.Add(New XElement("MICRSTRING", Me.MicrLine))
        Else
            xeItem.Add(New XElement("MICRSTRING"))
        End If

        ' OCRSTRING is always written empty.
        xeItem.Add(New XElement("OCRSTRING"))
        ' Convert.ToBase64String rejects Nothing, so both images must be set before Save is
        ' called.
        xeItem.Add(New XElement("FRONTIMAGE", Convert.ToBase64String(Me.FrontImage)))
        xeItem.Add(New XElement("REARIMAGE", Convert.ToBase64String(Me.BackImage)))

        Return xeItem
    End Function

    ''' <summary>
    ''' Pads on the left with zeros or keeps the rightmost characters. For example, "12345" at
    ''' length 9 gives "000012345", and a 13-character value at length 11 loses its first two
    ''' characters. Any Nothing input fails on its Length.
    ''' </summary>
    Private Function RightAlignZeroFill(ByVal strData As String, ByVal intLength As Integer) As String
        Dim intZeros As Integer = Math.Max(intLength - strData.Length(), 0)
        If strData.Length() > intLength Then
            strData = strData.Substring(strData.Length() - intLength, intLength)
        End If
        Return New String("0"c, intZeros) & strData
    End Function

    ''' <summary>
    ''' RaiseEvent does nothing when no handler is attached, so setters that run during
    ''' deserialization notify no one.
    ''' </summary>
    Private Sub OnPropertyChanged(ByVal strPropertyName As String)
        RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
    End Sub

End Class
