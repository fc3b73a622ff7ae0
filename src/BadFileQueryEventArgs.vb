''' --------------------------------------------------------------------------------
''' <summary>
''' Used to maintain the event arguments relevant to what files are problems and may not be read from.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class BadFileQueryEventArgs

    '''
    ''' _BadFiles
    '''
    Private _BadFiles As List(Of BadAifFile)

    '''
    ''' _Accept
    '''
    Private _Accept As Boolean

    '''
    ''' BadFiles
    '''
    Public ReadOnly Property BadFiles() As List(Of BadAifFile)
        Get
            Return _BadFiles
        End Get
    End Property

    '''
    ''' Accept
    '''
    Public Property Accept() As Boolean
        Get
            Return _Accept
        End Get
        Set(ByVal Value As Boolean)
            _Accept = Value
        End Set
    End Property

    '''
    ''' New
    '''
    Public Sub New(ByVal lstBadFiles As List(Of BadAifFile))
        _BadFiles = lstBadFiles
    End Sub
End Class
