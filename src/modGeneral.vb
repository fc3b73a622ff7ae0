''' <summary>
''' Strips spaces, hyphens and slashes from a string; Nothing as input throws.
''' </summary>
Public Module modGeneral
    Friend Function Sanitize(strString As String) As String
        Return strString.Replace(" ", "").Replace("-", "").Replace("/", "")
    End Function

End Module
