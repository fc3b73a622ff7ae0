''' <summary>
''' Exercises the program's settings through its real start-up path and dialogs, which are driven by
''' WhenShown callbacks that act on a form once its modal loop shows it. Each callback is therefore
''' registered before the call that shows the form. The "Machine settings" collection fixture
''' restores the machine's settings files afterwards, and TestBench swaps in configured settings
''' that point at temporary folders. Log checks read MachineLog from a byte offset taken before the
''' action, so only new lines count. Save failures are forced by putting a directory where the
''' backup file belongs.
''' </summary>
<Collection("Machine settings")>
Public Class SettingsTests

    <Fact>
    Public Sub Start_asks_for_settings_first_then_opens_the_main_window_and_logs_at_the_settings_level()
        ' With neither the settings file nor its backup present, Main is expected to start with
        ' the settings dialog, where OK is disabled.
        File.Delete(clsSettings.SettingsFileLocation)
        File.Delete(clsSettings.SettingsFileLocationBackup)
        ' Starts True, so the assertion also fails if the dialog never appears and the callback
        ' never runs.
        Dim blnOkEnabled As Boolean = True
        WhenShown(Of frmSettings)(Sub(frm)
                                      blnOkEnabled = frm.butOk.Enabled
                                      frm.butCancel.PerformClick()
                                  End Sub)
        ' Main blocks inside the dialog's message loop, and the polling timer registered above
        ' fires inside that loop.
        modMain.Main()
        Assert.False(blnOkEnabled)

        Using bench As New TestBench
            ' Writing the bench's configured settings to disk lets this run of Main open frmMain
            ' instead of the dialog.
            Settings.SaveSettings()
            ' The offset is taken before Main, so Since returns only the lines logged by this run.
            Dim lngStart As Long = MachineLog.Length()
            Dim strTitle As String = Nothing
            WhenShown(Of frmMain)(Sub(frm) strTitle = frm.Text)
            modMain.Main()

            ' The expected title is the product name followed by the version of the assembly that
            ' defines AifEntry.
            Assert.Equal("AIF Aggregator " & GetType(AifEntry).Assembly.GetName().Version.ToString(), strTitle)
            Dim strLog As String = MachineLog.Since(lngStart)
            Assert.Contains("[INFO] Main: Starting main window.", strLog)
            ' frmMain_Load logs a debug line, which the Normal level leaves out.
            Assert.DoesNotContain("[DEBUG]", strLog)

            ' Settings that can't be saved at the start are logged, and the program still opens.
            File.Delete(clsSettings.SettingsFileLocationBackup)
            ' A directory at the backup path makes writing the backup fail, which Main must log
            ' rather than stop on.
            Directory.CreateDirectory(clsSettings.SettingsFileLocationBackup)
            Try
                lngStart = MachineLog.Length()
                strTitle = Nothing
                WhenShown(Of frmMain)(Sub(frm) strTitle = frm.Text)
                modMain.Main()
            Finally
                ' Runs even if Main throws, so the fixture can write the backup file back later.
                Directory.Delete(clsSettings.SettingsFileLocationBackup)
            End Try
            Assert.NotNull(strTitle)
            Assert.Contains("Settings could not be saved.", MachineLog.Since(lngStart))
        End Using
    End Sub

    <Fact>
    Public Sub Settings_dialog_validates_then_saves_with_the_password_encrypted()
        Using bench As New TestBench
            ' An empty pick-up folder makes the dialog open with OK disabled, which is the first
            ' recorded False.
            Settings.PickUpFolder = ""
            Dim ablnOk As New List(Of Boolean)
            WhenShown(Of frmSettings)(Sub(frm)
                                          ablnOk.Add(frm.butOk.Enabled)
                                          frm.txtPickUpFolder.Text = bench.Folder("pickup")
                                          frm.txtBsbCollectingFI.Text = "12345"
                                          ' ValidateChildren runs every control's Validating
                                          ' handler, as if focus had left each one.
                                          frm.ValidateChildren()
                                          ablnOk.Add(frm.butOk.Enabled)
                                          frm.txtBsbCollectingFI.Text = "123 456"
                                          frm.txtSmtpPass.Text = "s3cret"
                                          frm.ValidateChildren()
                                          ablnOk.Add(frm.butOk.Enabled)
                                          ' The credit save folder is checked when it loses focus.
                                          frm.cbCreditEnable.Checked = True
                                          frm.txtCreditSaveFolder.Text = ""
                                          frm.ValidateChildren()
                                          ablnOk.Add(frm.butOk.Enabled)
                                          frm.txtCreditSaveFolder.Text = bench.Folder("credit")
                                          ' Calls OnValidating on the credit folder box alone,
                                          ' standing in for that box losing focus.
                                          Raise(frm.txtCreditSaveFolder, "OnValidating", New System.ComponentModel.CancelEventArgs())
                                          ablnOk.Add(frm.butOk.Enabled)
                                          frm.butOk.PerformClick()
                                      End Sub)
            Using frm As New frmSettings
                Assert.Equal(DialogResult.OK, frm.ShowDialog())
            End Using

            ' The five states are: opened with no folder, after the BSB "12345", after "123 456",
            ' after an empty credit folder, and after the credit folder is filled.
            Assert.Equal({False, False, True, False, True}, ablnOk)
            Assert.True(File.Exists(clsSettings.SettingsFileLocationBackup))
            Dim strStored As String = XDocument.Load(clsSettings.SettingsFileLocation).Root.Element("SMTPPass").Value
            Assert.False(String.IsNullOrEmpty(strStored))
            ' The password is absent as plain text, yet LoadSettings returns it, so it is stored
            ' encoded and decoded on load.
            Assert.DoesNotContain("s3cret", File.ReadAllText(clsSettings.SettingsFileLocation))
            Dim csLoaded As clsSettings = clsSettings.LoadSettings()
            Assert.Equal("s3cret", csLoaded.SMTPPass)
            Assert.Equal(bench.Folder("pickup"), csLoaded.PickUpFolder)

            ' A save that fails is reported, not lost.
            File.Delete(clsSettings.SettingsFileLocationBackup)
            Directory.CreateDirectory(clsSettings.SettingsFileLocationBackup)
            Try
                Assert.ThrowsAny(Of Exception)(Sub() Settings.SaveSettings())
            Finally
                Directory.Delete(clsSettings.SettingsFileLocationBackup)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub Known_devices_match_any_case_and_the_devices_dialog_removes_them()
        Using bench As New TestBench
            KnownDeviceManager.AddDevice("SCAN1")
            KnownDeviceManager.AddDevice("SCAN2")
            ' An old date lets the later check show that a successful lookup stamps a newer
            ' LastSeen.
            Settings.KnownDevices(0).LastSeen = #1/1/2020#
            ' The lookup ignores case, so "scan1" finds "SCAN1".
            Assert.True(KnownDeviceManager.IsDeviceKnown("scan1"))
            Assert.False(KnownDeviceManager.IsDeviceKnown("SCAN3"))
            Assert.True(Settings.KnownDevices(0).LastSeen > #1/1/2020#)

            Dim intListed As Integer
            WhenShown(Of frmDeviceList)(Sub(frm)
                                            intListed = frm.lvRegisteredDevices.Items.Count
                                            frm.lvRegisteredDevices.Items(0).Selected = True
                                            frm.butRemoveDevice.PerformClick()
                                        End Sub)
            Using frm As New frmDeviceList
                frm.ShowDialog()
            End Using

            Assert.Equal(2, intListed)
            ' Reading the file back shows the removal reached disk, not only the in-memory
            ' Settings.
            Assert.Equal({"SCAN2"}, clsSettings.LoadSettings().KnownDevices.Select(Function(kd) kd.Serial))
        End Using
    End Sub
End Class
