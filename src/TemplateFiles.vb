Imports System.IO
Imports System.Reflection

''' --------------------------------------------------------------------------------
''' <summary>
''' A simple functional class for loading template files
''' </summary>
''' --------------------------------------------------------------------------------
Public Class TemplateFiles

    ''' ms_strTemplateGlobalPath -- The template path at which the global files reside.
    Private Shared ms_strTemplateGlobalPath As String

    ''' ms_strTemplateLocalPath -- The template path at which the local files reside.
    Private Shared ms_strTemplateLocalPath As String

    ''' ms_astrResourceNames -- String array of names of available resources
    Private Shared ms_astrResourceNames As String()


    ''' TemplateGlobalPath -- Reads the templates subdirectory of the settings folder.
    Private Shared ReadOnly Property TemplateGlobalPath() As String
        Get
            If ms_strTemplateGlobalPath Is Nothing Then
                ms_strTemplateGlobalPath = Path.Combine(clsSettings.SettingsFolder, "Templates")
            End If
            Return ms_strTemplateGlobalPath
        End Get
    End Property

    ''' TemplateLocalPath -- Reads the templates subdirectory of the application folder.
    Private Shared ReadOnly Property TemplateLocalPath() As String
        Get
            If ms_strTemplateLocalPath Is Nothing Then
                ms_strTemplateLocalPath = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), "Templates")
            End If
            Return ms_strTemplateLocalPath
        End Get
    End Property

    ''' ResourceNames -- Retrieves all resource names.
    Private Shared ReadOnly Property ResourceNames() As String()
        Get
            If ms_astrResourceNames Is Nothing Then
                ms_astrResourceNames = [Assembly].GetExecutingAssembly().GetManifestResourceNames()
            End If
            Return ms_astrResourceNames
        End Get
    End Property

    ''' Load -- Loads a file from the global templates, then the local templates, then resources, or NULL if not found. 
    Public Shared Function Load(ByVal strFile As String) As MemoryStream

        ' Try loading global file ...
        Dim msLoad As MemoryStream = LoadGlobalFile(strFile)

        ' If global file isn't found, try loading local file ...
        If msLoad Is Nothing Then
            msLoad = LoadLocalFile(strFile)
        End If

        ' If local file isn't found, try loading from resource ...
        If msLoad Is Nothing Then
            msLoad = LoadResource(strFile)
        End If

        Return msLoad

    End Function

    ''' LoadGlobalFile -- Loads a file from the filesystem in the global templates directory,
    ''' or NULL if not found. 
    Public Shared Function LoadGlobalFile(ByVal strFile As String) As MemoryStream

        Dim strFullPath As String = Path.Combine(TemplateGlobalPath, strFile)

        If File.Exists(strFullPath) Then

            Dim msLoad As New MemoryStream()

            ' read contents into stream
            Using fsLoad As New FileStream(strFullPath, FileMode.Open, FileAccess.Read)
                fsLoad.CopyTo(msLoad)
                fsLoad.Close()
            End Using

            ' set the position of the read pointer to the beginning
            msLoad.Position = 0

            Return msLoad

        End If

        Return Nothing

    End Function

    ''' LoadLocalFile -- Loads a file from the filesystem in the local templates directory,
    ''' or NULL if not found. 
    Public Shared Function LoadLocalFile(ByVal strFile As String) As MemoryStream

        Dim strFullPath As String = Path.Combine(TemplateLocalPath, strFile)

        If File.Exists(strFullPath) Then

            Dim msLoad As New MemoryStream()

            ' read contents into stream
            Using fsLoad As New FileStream(strFullPath, FileMode.Open, FileAccess.Read)
                fsLoad.CopyTo(msLoad)
                fsLoad.Close()
            End Using

            ' set the position of the read pointer to the beginning
            msLoad.Position = 0

            Return msLoad

        End If

        Return Nothing

    End Function

    ''' LoadResource -- Loads a file from the assembly manifest resource, returning NULL if it
    ''' could not be found.
    Public Shared Function LoadResource(ByVal strResource As String) As MemoryStream
        If DoesResourceExist([Assembly].GetExecutingAssembly().GetName().Name & "." & strResource) Then
            Dim msLoad As New MemoryStream()

            ' read contents into stream
            Using stmLoad As Stream = [Assembly].GetExecutingAssembly().GetManifestResourceStream([Assembly].GetExecutingAssembly().GetName().Name & "." & strResource)
                stmLoad.CopyTo(msLoad)
                stmLoad.Close()
            End Using

            ' set the position of the read pointer to the beginning
            msLoad.Position = 0

            Return msLoad
        End If

        Return Nothing
    End Function

    ''' Does resource exist?
    Private Shared Function DoesResourceExist(ByVal strFullResourceName As String) As Boolean
        For Each f In ResourceNames
            If f.Equals(strFullResourceName, StringComparison.Ordinal) Then
                Return True
            End If
        Next f

        Return False
    End Function
End Class
