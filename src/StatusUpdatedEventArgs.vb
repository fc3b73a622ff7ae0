''' --------------------------------------------------------------------------------
''' <summary>
''' Used to maintain the event arguments relevant to updating the status during an operation.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class StatusUpdatedEventArgs

    '''
    ''' _StatusText
    '''
    Private _StatusText As String

    '''
    ''' _ProgressStep
    '''
    Private _ProgressStep As Integer

    '''
    ''' _ProgressMax
    '''
    Private _ProgressMax As Integer

    '''
    ''' _Marquee
    '''
    Private _Marquee As Boolean

    '''
    ''' StatusText
    '''
    Public ReadOnly Property StatusText() As String
        Get
            Return _StatusText
        End Get
    End Property

    '''
    ''' ProgressStep
    '''
    Public ReadOnly Property ProgressStep() As Integer
        Get
            Return _ProgressStep
        End Get
    End Property

    '''
    ''' ProgressMax
    '''
    Public ReadOnly Property ProgressMax() As Integer
        Get
            Return _ProgressMax
        End Get
    End Property

    '''
    ''' Marquee
    '''
    Public ReadOnly Property Marquee() As Boolean
        Get
            Return _Marquee
        End Get
    End Property

    '''
    ''' Constructor
    '''
    ''' <param name="strStatusText">The status message</param>
    Public Sub New(ByVal strStatusText As String)
        _StatusText = strStatusText
    End Sub

    '''
    ''' Constructor
    '''
    ''' <param name="strStatusText">The status message</param>
    ''' <param name="intProgressStep">The step</param>
    ''' <param name="intProgressMax">The max step</param>
    Public Sub New(ByVal strStatusText As String, ByVal intProgressStep As Integer, ByVal intProgressMax As Integer)
        _StatusText = strStatusText
        _ProgressStep = intProgressStep
        _ProgressMax = intProgressMax
    End Sub

    '''
    ''' Constructor
    '''
    ''' <param name="strStatusText">The status message</param>
    ''' <param name="intProgressStep">The step</param>
    ''' <param name="intProgressMax">The max step</param>
    ''' <param name="blnMarquee">Whether to display a marquee strip</param>
    Public Sub New(ByVal strStatusText As String, ByVal intProgressStep As Integer, ByVal intProgressMax As Integer, ByVal blnMarquee As Boolean)
        _StatusText = strStatusText
        _ProgressStep = intProgressStep
        _ProgressMax = intProgressMax
        _Marquee = blnMarquee
    End Sub
End Class
