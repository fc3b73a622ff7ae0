''' --------------------------------------------------------------------------------
''' <summary>
''' Used to maintain the event arguments relevant to what cheques are problems and may not be accepted into the database.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class ProblemChequesReviewEventArgs

    '''
    ''' _ProblemEntries
    '''
    Private _ProblemEntries As List(Of ProblemCheque)

    '''
    ''' _Accept
    '''
    Private _Accept As Boolean

    '''
    ''' ProblemEntries
    '''
    Public ReadOnly Property ProblemEntries() As List(Of ProblemCheque)
        Get
            Return _ProblemEntries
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
    Public Sub New()
        _ProblemEntries = New List(Of ProblemCheque)
    End Sub

    '''
    ''' New
    '''
    Public Sub New(ByVal lstProblemEntries As List(Of ProblemCheque))
        _ProblemEntries = lstProblemEntries
    End Sub
End Class
