''' <summary>
''' Adds a SetState extension to the WinForms ProgressBar that sends the Win32 PBM_SETSTATE message
''' through SendMessage, passing the enum value (normal, error or paused) as the new state.
''' </summary>
Friend Module modExtensions
    Public Enum ProgressBarState
        Normal = 1
        Errored = 2
        Paused = 3
    End Enum

    <System.Runtime.InteropServices.DllImport("user32.dll", CharSet:=System.Runtime.InteropServices.CharSet.Auto)>
    Private Function SendMessage(hWnd As System.IntPtr, Msg As UInteger, w As IntPtr, l As IntPtr) As IntPtr
    End Function

    Private Const PBM_SETSTATE = 1040

    <System.Runtime.CompilerServices.Extension()>
    Public Sub SetState(pbProgress As ProgressBar, pbsState As ProgressBarState)
        SendMessage(pbProgress.Handle, PBM_SETSTATE, New IntPtr(CInt(pbsState)), IntPtr.Zero)
    End Sub

End Module
