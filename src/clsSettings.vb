' Holds the application's configuration as public fields and properties that XmlSerializer writes
' to and reads from XML files under the common application data folder. LoadSettings tries the
' main file, then a backup copy, and then falls back to defaults. SaveSettings writes the backup
' first and then the main file. Each file read or write is tried twice, with a half-second pause
' between the attempts. The SMTP password is held in plain form in memory and is written through a
' proxy property that passes it through Encryption.
Imports System.ComponentModel
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Valtatia.Logging

<Serializable, XmlRoot("Settings")>
Public Class clsSettings
	''' <summary>
	''' Defaults to False, so a new instance, including the one LoadSettings creates when no file
	''' can be read, reports itself as not configured.
	''' </summary>
	Public Configured As Boolean = False

	Public PickUpFolder As String = ""
	Public OutputFolder As String = ""
	Public ProcessedFolder As String = ""

	Public AifAppointerMnemonic As String = ""
	Public AifAppointerName As String = ""
	Public AifAppointerBranchName As String = ""
	Public AifAppointerBranchID As String = ""
	Public AifSequenceNumber As Integer = 0
	Public AifSequenceSource As SequenceSource = SequenceSource.Settings
	Public AifSequenceExternalStore As String = ""
	Public AifStateCapital As String = ""
	Public AifBSBCollectingFI As String = ""

	Public CreditEnable As Boolean = False
	Public CreditBSB As String = String.Empty
	Public CreditAccount As String = String.Empty
	Public CreditTranCode As String = "60"
	Public CreditAuxDom As String = String.Empty
	Public CreditExAuxDom As String = String.Empty
	Public CreditFrom As String = String.Empty
	Public CreditAuthorizedBy As String = String.Empty
	Public CreditSaveFolder As String = String.Empty
	Public CreditGenerateIndex As Integer = 0
	
	Public SMTPHost As String = String.Empty
	Public SMTPPort As Integer = 25
	Public SMTPMethod As SmtpMethodEnum
	Public SMTPUser As String = String.Empty
	''' <summary>
	''' XmlIgnore keeps this value out of the file; it is stored only through SMTPPassProxy, which
	''' uses the element name SMTPPass.
	''' </summary>
	<XmlIgnore()> Public SMTPPass As String = String.Empty
	''' <summary>
	''' On save, the serializer reads this getter, so the file holds Encrypt's output; on load, the
	''' setter runs Decrypt and fills SMTPPass. The attributes hide it from the debugger and from
	''' property grids.
	''' </summary>
	<XmlElement("SMTPPass"), DebuggerBrowsable(DebuggerBrowsableState.Never), Browsable(False)> Public Property SMTPPassProxy As String
		Get
			Return Encryption.Encrypt(SMTPPass)
		End Get
		Set
			SMTPPass = Encryption.Decrypt(Value)
		End Set
	End Property
	Public EMailFrom As String = String.Empty
	Public EMailSuccess As String = String.Empty
	Public EMailFail As String = String.Empty

	Public LoggingLevel As LogLevel = LogLevel.Normal

	<XmlArrayItem("Device")>
	Public ReadOnly KnownDevices As New List(Of KnownDevice)

	''' <summary>
	''' Because the backup is written first, a failure there propagates before the main file is
	''' touched.
	''' </summary>
	Public Sub SaveSettings()
		SaveSettingsToFile(SettingsFileLocationBackup, Me)
		SaveSettingsToFile(SettingsFileLocation, Me)
	End Sub

	''' <summary>
	''' Never returns Nothing. It uses the main file, then the backup if the main file is missing or
	''' unreadable, and otherwise a new instance with the field defaults.
	''' </summary>
	Public Shared Function LoadSettings() As clsSettings
		Dim objSettings As clsSettings = Nothing

		If System.IO.File.Exists(SettingsFileLocation) Then
			objSettings = LoadSettingsFromFile(SettingsFileLocation)
		End If
		If objSettings Is Nothing AndAlso System.IO.File.Exists(SettingsFileLocationBackup) Then
			objSettings = LoadSettingsFromFile(SettingsFileLocationBackup)
		End If

		If objSettings Is Nothing Then
			objSettings = New clsSettings
		End If

		Return objSettings
	End Function

	''' <summary>
	''' Returns Nothing instead of throwing when both attempts fail, and LoadSettings takes that as
	''' the signal to try the next source.
	''' </summary>
	Private Shared Function LoadSettingsFromFile(ByVal strFile As String) As clsSettings
		Dim objSettings As clsSettings = Nothing

		Try
			' FileShare.Read lets other readers open the file at the same time, but blocks writers
			' while it is being deserialized.
			Using stmDataFile As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.Read)
				Dim xs As New XmlSerializer(GetType(clsSettings))
				objSettings = DirectCast(xs.Deserialize(stmDataFile), clsSettings)
				stmDataFile.Close()
			End Using

		Catch ex As Exception
			' Second attempt ... (to deal with Google syncing trouble)
			System.Threading.Thread.Sleep(500)

			Try
				Using stmDataFile As New FileStream(strFile, FileMode.Open, FileAccess.Read, FileShare.Read)
					Dim xs As New XmlSerializer(GetType(clsSettings))
					objSettings = DirectCast(xs.Deserialize(stmDataFile), clsSettings)
					stmDataFile.Close()
				End Using

			Catch exMe As Exception
				objSettings = Nothing
			End Try
		End Try

		Return objSettings
	End Function

	''' <summary>
	''' FileMode.Create replaces any existing file content. The directory is created first if it
	''' does not exist.
	''' </summary>
	Private Shared Sub SaveSettingsToFile(ByVal strFile As String, ByVal objSettings As clsSettings)
		Dim fleConfig As New System.IO.FileInfo(strFile)

		Try
			If Not fleConfig.Directory.Exists Then fleConfig.Directory.Create()

			Using stmDataFile As New FileStream(fleConfig.FullName, FileMode.Create, FileAccess.Write, FileShare.None)
				Dim xs As New XmlSerializer(GetType(clsSettings))
				xs.Serialize(stmDataFile, objSettings)
				stmDataFile.Flush()
				stmDataFile.Close()
			End Using

		Catch ex As Exception
			' Second attempt ... (to deal with Google syncing trouble)
			System.Threading.Thread.Sleep(500)

			' Repeats the directory check and the whole write once.
			Try
				If Not fleConfig.Directory.Exists Then fleConfig.Directory.Create()

				Using stmDataFile As New FileStream(fleConfig.FullName, FileMode.Create, FileAccess.Write, FileShare.None)
					Dim xs As New XmlSerializer(GetType(clsSettings))
					xs.Serialize(stmDataFile, objSettings)
					stmDataFile.Flush()
					stmDataFile.Close()
				End Using

			Catch exMe As Exception
				' The caller must know that the settings were not saved.
				Throw
			End Try
		End Try
	End Sub

	Public Enum SequenceSource
		Settings
		ExternalStore
	End Enum

#Region "Static"
	''' <summary>
	''' Built from CommonApplicationData, so the folder is shared by all users of the machine rather
	''' than kept per user. Shared members are not serialized.
	''' </summary>
	<XmlIgnore()> Public Shared ReadOnly Property SettingsFolder() As String
		Get
			Return IO.Path.Combine(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "TelsaLio"), "AIF Aggregator")
		End Get
	End Property

	<XmlIgnore()> Public Shared ReadOnly Property SettingsFileLocation() As String
		Get
			Return IO.Path.Combine(SettingsFolder, "settings.xml")
		End Get
	End Property
	<XmlIgnore()> Public Shared ReadOnly Property SettingsFileLocationBackup() As String
		Get
			Return IO.Path.Combine(SettingsFolder, "settingsbackup.xml")
		End Get
	End Property
#End Region

End Class
