' Stand-in for the Valtatia.Logging library, which can't be had here. It holds only the members
' that AIF Aggregator calls: a shared Log that hands each entry to its listeners, and a
' FileLogListener that writes timestamped lines to a file.
Imports System.IO

Public Enum LogLevel
    ''' <summary>Info, error and fatal entries.</summary>
    Normal
    ''' <summary>Debug entries as well.</summary>
    Debug
End Enum

Public NotInheritable Class Log
    Private Shared ReadOnly ms_lstListeners As New List(Of FileLogListener)

    Private Sub New()
    End Sub

    Public Shared Sub AddListener(ByVal flListener As FileLogListener)
        SyncLock ms_lstListeners
            ms_lstListeners.Add(flListener)
        End SyncLock
    End Sub

    Public Shared Sub LogDebug(ByVal strMessage As String, ByVal strSource As String)
        Write(LogLevel.Debug, "DEBUG", strMessage, Nothing, strSource)
    End Sub

    Public Shared Sub LogInfo(ByVal strMessage As String, ByVal strSource As String)
        Write(LogLevel.Normal, "INFO", strMessage, Nothing, strSource)
    End Sub

    Public Shared Sub LogError(ByVal strMessage As String, ByVal ex As Exception, ByVal strSource As String)
        Write(LogLevel.Normal, "ERROR", strMessage, ex, strSource)
    End Sub

    Public Shared Sub LogFatal(ByVal strMessage As String, ByVal ex As Exception, ByVal strSource As String)
        Write(LogLevel.Normal, "FATAL", strMessage, ex, strSource)
    End Sub

    Private Shared Sub Write(ByVal llLevel As LogLevel, ByVal strKind As String, ByVal strMessage As String, ByVal ex As Exception, ByVal strSource As String)
        Dim strLine As String = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss.fff") & " [" & strKind & "] " & strSource & ": " & strMessage
        If ex IsNot Nothing Then strLine &= Environment.NewLine & ex.ToString()
        SyncLock ms_lstListeners
            For Each flListener As FileLogListener In ms_lstListeners
                flListener.Write(llLevel, strLine)
            Next
        End SyncLock
    End Sub
End Class

Public Class FileLogListener
    Private ReadOnly m_llLevel As LogLevel
    Private ReadOnly m_strFile As String

    ''' <summary>Writes into strFolder\strBaseName.log, creating the folder.</summary>
    Public Sub New(ByVal llLevel As LogLevel, ByVal strFolder As String, ByVal strBaseName As String)
        m_llLevel = llLevel
        Directory.CreateDirectory(strFolder)
        m_strFile = Path.Combine(strFolder, strBaseName & ".log")
    End Sub

    Friend Sub Write(ByVal llLevel As LogLevel, ByVal strLine As String)
        If llLevel > m_llLevel Then Return
        File.AppendAllText(m_strFile, strLine & Environment.NewLine)
    End Sub
End Class
