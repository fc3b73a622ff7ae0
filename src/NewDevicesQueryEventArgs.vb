''' --------------------------------------------------------------------------------
''' <summary>
''' Used to maintain the event arguments relevant to what devices are new and whether they may be introduced into the database.
''' </summary>
''' --------------------------------------------------------------------------------
Public Class NewDevicesQueryEventArgs

    '''
    ''' _NewDeviceSerials
    '''
    Private _NewDeviceSerials As List(Of String)

    '''
    ''' _Accept
    '''
    Private _Accept As Boolean

    '''
    ''' NewDeviceSerials
    '''
    Public ReadOnly Property NewDeviceSerials() As List(Of String)
        Get
            Return _NewDeviceSerials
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
    Public Sub New(ByVal lstNewDeviceSerials As List(Of String))
        _NewDeviceSerials = lstNewDeviceSerials
    End Sub
End Class
