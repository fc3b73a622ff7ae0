''' <summary>
''' A scanner device the operator has accepted, kept in settings.xml by XmlSerializer.
''' </summary>
Public Class KnownDevice
    Public Serial As String
    Public FirstSeen As Date
    Public LastSeen As Date

    ''' <summary>
    ''' Needed by XmlSerializer to read the device back.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(ByVal strSerial As String)
        Serial = strSerial
        FirstSeen = Date.Now
        LastSeen = FirstSeen
    End Sub
End Class
