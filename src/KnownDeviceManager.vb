' Shared helpers over the device list in Settings.KnownDevices that match serials without regard
' to case; the private constructor means the class is never instantiated.
Option Strict On


Public Class KnownDeviceManager
    Private Sub New()
    End Sub

    Public Shared Function IsDeviceKnown(strSerial As String) As Boolean
        ' This is a super-crude function. It can't really do more.
        For Each kdDevice In Settings.KnownDevices
            If kdDevice.Serial.Equals(strSerial, StringComparison.OrdinalIgnoreCase) Then
                ' Only the first match is stamped, so a lookup also changes the stored entry.
                kdDevice.LastSeen = Date.Now
                Return True
            End If
        Next kdDevice

        Return False
    End Function

    Public Shared Sub AddDevice(strSerial As String)
        Settings.KnownDevices.Add(New KnownDevice(strSerial))
    End Sub

    Public Shared Sub RemoveDevice(strSerial As String)
        Settings.KnownDevices.RemoveAll(Function(kdDevice As KnownDevice) kdDevice.Serial.Equals(strSerial, StringComparison.OrdinalIgnoreCase))
    End Sub


End Class
