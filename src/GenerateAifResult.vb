''' --------------------------------------------------------------------------------
''' <summary>
''' Used to pass data back to the user interface about the results of a generated AIF file.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class GenerateAifResult

    '''
    ''' _AifDocument
    '''
    Private _AifDocument As AifDocument

    '''
    ''' _AifFilePath
    '''
    Private _AifFilePath As String

    ''' <summary>
    ''' Number of files counted as processed successfully; like every counter here it starts at zero
    ''' and changes only through its property setter.
    ''' </summary>
    Private _SuccessCount As Integer
    ''' <summary>
    ''' Overall failure total, stored separately from the per-reason counters below; nothing in this
    ''' class keeps it equal to their sum, so callers must update it on their own.
    ''' </summary>
    Private _FailCount As Integer

    ''' <summary>
    ''' Per-reason failure counters, each read by GetGenerationErrors to build one message line.
    ''' </summary>
    Private _FailCountGeneral As Integer
    Private _FailCountOpenFile As Integer
    Private _FailCountLoadFile As Integer
    Private _FailCountSignature As Integer
    Private _FailCountRecordNumber As Integer
    Private _FailCountSerialNumber As Integer

    ''' <summary>
    ''' Created with the object and exposed through a read-only property, so the list is never
    ''' Nothing and its reference can't be replaced; callers fill it by calling Add on the returned
    ''' instance.
    ''' </summary>
    Private _BadFiles As List(Of BadAifFile) = New List(Of BadAifFile)

    ''' <summary>
    ''' Same shared-list rule as BadFiles: the ProblemEntries property hands out this one instance
    ''' for callers to add to.
    ''' </summary>
    Private _ProblemEntries As List(Of AifEntry) = New List(Of AifEntry)

    ''' <summary>
    ''' Device identifiers kept as plain strings; duplicates are not filtered here.
    ''' </summary>
    Private _NewDevices As List(Of String) = New List(Of String)

    ''' <summary>
    ''' Same shared-list rule as NewDevices.
    ''' </summary>
    Private _AcceptedDevices As List(Of String) = New List(Of String)

    '''
    ''' AifDocument
    '''
    Public Property AifDocument() As AifDocument
        Get
            Return _AifDocument
        End Get
        Set(ByVal Value As AifDocument)
            _AifDocument = Value
        End Set
    End Property

    Public Property AifFilePath() As String
        Get
            Return _AifFilePath
        End Get
        Set(ByVal Value As String)
            _AifFilePath = Value
        End Set
    End Property

    Public Property SuccessCount() As Integer
        Get
            Return _SuccessCount
        End Get
        Set(ByVal Value As Integer)
            _SuccessCount = Value
        End Set
    End Property

    Public Property FailCount() As Integer
        Get
            Return _FailCount
        End Get
        Set(ByVal Value As Integer)
            _FailCount = Value
        End Set
    End Property

    'Generic - Failed for any given reason
    Public Property FailCountGeneral() As Integer
        Get
            Return _FailCountGeneral
        End Get
        Set(ByVal Value As Integer)
            _FailCountGeneral = Value
        End Set
    End Property

    'Fail - Could not open
    Public Property FailCountOpenFile() As Integer
        Get
            Return _FailCountOpenFile
        End Get
        Set(ByVal Value As Integer)
            _FailCountOpenFile = Value
        End Set
    End Property

    'Fail - Could not load XML
    Public Property FailCountLoadFile() As Integer
        Get
            Return _FailCountLoadFile
        End Get
        Set(ByVal Value As Integer)
            _FailCountLoadFile = Value
        End Set
    End Property

    'Fail - Could not verify the signature
    Public Property FailCountSignature() As Integer
        Get
            Return _FailCountSignature
        End Get
        Set(ByVal Value As Integer)
            _FailCountSignature = Value
        End Set
    End Property

    'Fail - Not all records have valid device serial number and sequence numbers
    Public Property FailCountRecordNumber() As Integer
        Get
            Return _FailCountRecordNumber
        End Get
        Set(ByVal Value As Integer)
            _FailCountRecordNumber = Value
        End Set
    End Property

    'Fail - Untrusted Device Serial
    Public Property FailCountSerialNumber() As Integer
        Get
            Return _FailCountSerialNumber
        End Get
        Set(ByVal Value As Integer)
            _FailCountSerialNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the live list rather than a copy, so changes made by any caller are seen by all
    ''' others.
    ''' </summary>
    Public ReadOnly Property BadFiles() As List(Of BadAifFile)
        Get
            Return _BadFiles
        End Get
    End Property

    Public ReadOnly Property ProblemEntries() As List(Of AifEntry)
        Get
            Return _ProblemEntries
        End Get
    End Property

    Public ReadOnly Property NewDevices() As List(Of String)
        Get
            Return _NewDevices
        End Get
    End Property

    Public ReadOnly Property AcceptedDevices() As List(Of String)
        Get
            Return _AcceptedDevices
        End Get
    End Property


    ''' <summary>
    ''' Builds a new list on each call, with at most one message per failure category in a fixed
    ''' order: open, parse, signature, record number, serial number, then general. SuccessCount and
    ''' FailCount are not reported, and the list is empty when every category counter is zero or
    ''' less.
    ''' </summary>
    Public Function GetGenerationErrors() As List(Of String)
        Dim lstErrorStrings As New List(Of String)

        ' A count above one takes the plural wording and exactly one the singular; zero or
        ' negative adds nothing, e.g. 3 gives "3 files could not be opened." and 1 gives "1 file
        ' could not be opened."
        If FailCountOpenFile > 1 Then
            lstErrorStrings.Add(FailCountOpenFile & " files could not be opened.")
        ElseIf FailCountOpenFile > 0 Then
            lstErrorStrings.Add(FailCountOpenFile & " file could not be opened.")
        End If

        ' Parse failures use the same plural and singular split, e.g. 2 gives "2 files could not
        ' be parsed."
        If FailCountLoadFile > 1 Then
            lstErrorStrings.Add(FailCountLoadFile & " files could not be parsed.")
        ElseIf FailCountLoadFile > 0 Then
            lstErrorStrings.Add(FailCountLoadFile & " file could not be parsed.")
        End If

        ' Signature failures are reported as hash problems, e.g. 1 gives "1 file had missing or
        ' invalid hashes."
        If FailCountSignature > 1 Then
            lstErrorStrings.Add(FailCountSignature & " files had missing or invalid hashes.")
        ElseIf FailCountSignature > 0 Then
            lstErrorStrings.Add(FailCountSignature & " file had missing or invalid hashes.")
        End If

        ' FailCountRecordNumber covers records lacking a valid device serial or sequence number.
        If FailCountRecordNumber > 1 Then
            lstErrorStrings.Add(FailCountRecordNumber & " files had invalid device serial or squence.")
        ElseIf FailCountRecordNumber > 0 Then
            lstErrorStrings.Add(FailCountRecordNumber & " file had invalid device serial or squence.")
        End If

        ' In the singular case the noun also becomes singular, so 1 gives "1 file had untrusted
        ' device serial number."
        If FailCountSerialNumber > 1 Then
            lstErrorStrings.Add(FailCountSerialNumber & " files had untrusted device serial numbers.")
        ElseIf FailCountSerialNumber > 0 Then
            lstErrorStrings.Add(FailCountSerialNumber & " file had untrusted device serial number.")
        End If

        ' General failures come last, after all the specific reasons.
        If FailCountGeneral > 1 Then
            lstErrorStrings.Add(FailCountGeneral & " files failed due to unknown error.")
        ElseIf FailCountGeneral > 0 Then
            lstErrorStrings.Add(FailCountGeneral & " file failed due to unknown error.")
        End If

        ' return results ...
        Return lstErrorStrings
    End Function
End Class
