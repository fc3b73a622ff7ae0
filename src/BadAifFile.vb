''' <summary>
''' A pick-up file that could not be used, with the reason shown to the operator.
''' </summary>
Public Class BadAifFile
    Private ReadOnly m_strFullPath As String
    Private ReadOnly m_strFailureReason As String

    Public Sub New(ByVal strFullPath As String, ByVal strFailureReason As String)
        m_strFullPath = strFullPath
        m_strFailureReason = strFailureReason
    End Sub

    Public ReadOnly Property FullPath As String
        Get
            Return m_strFullPath
        End Get
    End Property

    ''' <summary>
    ''' The file's name without its folder.
    ''' </summary>
    Public ReadOnly Property FileName As String
        Get
            Return IO.Path.GetFileName(m_strFullPath)
        End Get
    End Property

    Public ReadOnly Property FailureReason As String
        Get
            Return m_strFailureReason
        End Get
    End Property
End Class
