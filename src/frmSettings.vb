' Edits the program's settings in a modal dialog: folder paths, the appointer and state-capital
' details, where the sequence number comes from, an optional credit note, and SMTP and e-mail
' text. On load, the two combo boxes are bound to lists of small nested item classes, and then
' every control is filled from the shared Settings object. Each edit, browse or focus change calls
' ValidateInput again, which flags the first invalid control and enables OK only when all checks
' pass. OK copies every control back into Settings and saves it, and the dialog closes only if
' that save does not throw.
Imports System.ComponentModel

Public Class frmSettings
    ''' <summary>
    ''' Backing lists for the two combo boxes. They are filled once in PopulateComboBoxes and never
    ''' cleared, so populating them a second time would duplicate every entry.
    ''' </summary>
    Private m_lstCapitals As New List(Of StateCapital)
    Private m_lstSmtpMethods As New List(Of SmtpMethod)

    ''' <summary>
    ''' The combo boxes must be bound before LoadSettings runs, because it selects items by
    ''' SelectedValue and falls back to the first element of each list.
    ''' </summary>
    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles Me.Load
        Call PopulateComboBoxes()
        Call LoadSettings()
    End Sub

    Private Sub butPickUpFolderBrowse_Click(sender As Object, e As EventArgs) Handles butPickUpFolderBrowse.Click
        Using objDialog As New FolderBrowserDialog
            objDialog.Description = "Select folder to pick up cheques"
            If objDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtPickUpFolder.Text = objDialog.SelectedPath
                If String.IsNullOrEmpty(Me.txtProcessedFolder.Text) Then
                    ' The processed folder defaults to a subfolder of the pick-up folder only when
                    ' it is still empty; for example, C:\Cheques becomes C:\Cheques\Processed.
                    Me.txtProcessedFolder.Text = System.IO.Path.Combine(objDialog.SelectedPath, "Processed")
                End If
                ' Setting Text in code does not raise Validating, so each browse handler updates
                ' the OK button itself.
                Me.butOk.Enabled = Me.ValidateInput
            End If
        End Using
    End Sub

    Private Sub butProcessedFolderBrowse_Click(sender As Object, e As EventArgs) Handles butProcessedFolderBrowse.Click
        Using objDialog As New FolderBrowserDialog
            objDialog.Description = "Select folder to store processed cheques"
            If objDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtProcessedFolder.Text = objDialog.SelectedPath
                Me.butOk.Enabled = Me.ValidateInput
            End If
        End Using
    End Sub

    Private Sub butOutputFolderBrowse_Click(sender As Object, e As EventArgs) Handles butOutputFolderBrowse.Click
        Using objDialog As New FolderBrowserDialog
            objDialog.Description = "Select folder to output uploads"
            If objDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtOutputFolder.Text = objDialog.SelectedPath
                Me.butOk.Enabled = Me.ValidateInput
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Saving happens before DialogResult is set. Setting DialogResult closes the modal dialog, so
    ''' a failed save leaves it open.
    ''' </summary>
    Private Sub butOk_Click(sender As Object, e As EventArgs) Handles butOk.Click
        Try
            Call SaveSettings()
        Catch ex As Exception
            MsgBox("The settings could not be saved: " & ex.Message, MsgBoxStyle.Critical, "Error")
            Return
        End Try
        Me.DialogResult = Windows.Forms.DialogResult.OK
    End Sub

    ''' <summary>
    ''' cbCreditEnable has two handlers: this one revalidates, and cbCreditEnable_CheckedChanged
    ''' enables or disables the credit fields. Neither depends on the other running first.
    ''' </summary>
    Private Sub Inputs_Changed(sender As Object, e As EventArgs) Handles cmbStateCapital.SelectedIndexChanged, cbCreditEnable.CheckedChanged
        Me.butOk.Enabled = Me.ValidateInput
    End Sub

    ''' <summary>
    ''' e.Cancel is never set, so focus always moves on. This handler only refreshes the OK button
    ''' and error icons. SMTP and e-mail boxes are not listed because ValidateInput does not check
    ''' them.
    ''' </summary>
    Private Sub Inputs_Validating(sender As Object, e As CancelEventArgs) Handles txtPickUpFolder.Validating, txtOutputFolder.Validating, txtAppointerMnemonic.Validating, txtBsbCollectingFI.Validating, txtAppointerName.Validating, txtAppointerBranchID.Validating, txtAppointerBranchName.Validating, txtProcessedFolder.Validating, txtCreditBSB.Validating, txtCreditAuthorizedBy.Validating, txtCreditFrom.Validating, txtCreditAccount.Validating, txtCreditSaveFolder.Validating
        Me.butOk.Enabled = Me.ValidateInput
    End Sub

    Private Sub rbAifSequenceSettings_CheckedChanged(sender As Object, e As EventArgs) Handles rbAifSequenceSettings.CheckedChanged
        ' Both radio handlers compute the same value from the External button, so the path box
        ' ends up enabled exactly when the external store is chosen, whichever button raised the
        ' event.
        Me.txtAifSequenceExternalPath.Enabled = Me.rbAifSequenceExternal.Checked
    End Sub

    Private Sub rbAifSequenceExternal_CheckedChanged(sender As Object, e As EventArgs) Handles rbAifSequenceExternal.CheckedChanged
        Me.txtAifSequenceExternalPath.Enabled = Me.rbAifSequenceExternal.Checked
    End Sub

    Private Sub cbCreditEnable_CheckedChanged(sender As Object, e As EventArgs) Handles cbCreditEnable.CheckedChanged
        ' Disabling the credit fields keeps their text. SaveSettings still stores those values, so
        ' turning credit off and on again loses nothing.
        Dim blnEnabled As Boolean = Me.cbCreditEnable.Checked

        Me.txtCreditBSB.Enabled = blnEnabled
        Me.txtCreditAccount.Enabled = blnEnabled
        Me.txtCreditTranCode.Enabled = blnEnabled
        Me.txtCreditAuxDom.Enabled = blnEnabled
        Me.txtCreditExAuxDom.Enabled = blnEnabled
        Me.txtCreditFrom.Enabled = blnEnabled
        Me.txtCreditAuthorizedBy.Enabled = blnEnabled
        Me.txtCreditSaveFolder.Enabled = blnEnabled
        Me.butCreditSaveFolderBrowse.Enabled = blnEnabled
    End Sub

    Private Sub PopulateComboBoxes()
        ' Melbourne and Hobart share the ID "M". The one-letter StateID is the value saved to
        ' Settings, and StateName is only the display text.
        Me.m_lstCapitals.Add(New StateCapital("A", "Adelaide"))
        Me.m_lstCapitals.Add(New StateCapital("B", "Brisbane"))
        Me.m_lstCapitals.Add(New StateCapital("M", "Melbourne / Hobart"))
        Me.m_lstCapitals.Add(New StateCapital("P", "Perth"))
        Me.m_lstCapitals.Add(New StateCapital("S", "Sydney"))

        With cmbStateCapital
            .DataSource = Me.m_lstCapitals
            ' DisplayMember and ValueMember name the nested class properties as strings, so
            ' renaming those properties breaks the binding without a compile error.
            .DisplayMember = "StateName"
            .ValueMember = "StateID"
        End With

        Me.m_lstSmtpMethods.Add(New SmtpMethod(SmtpMethodEnum.Plain, "Plain"))
        Me.m_lstSmtpMethods.Add(New SmtpMethod(SmtpMethodEnum.StartTLS, "Start TLS"))

        With cmbSmtpMethod
            .DataSource = Me.m_lstSmtpMethods
            .DisplayMember = "Name"
            .ValueMember = "Method"
        End With
    End Sub

    Private Sub butCreditSaveFolderBrowse_Click(sender As Object, e As EventArgs) Handles butCreditSaveFolderBrowse.Click
        Using objDialog As New FolderBrowserDialog
            objDialog.Description = "Select folder to save generated credit notes"
            If objDialog.ShowDialog = Windows.Forms.DialogResult.OK Then
                Me.txtCreditSaveFolder.Text = objDialog.SelectedPath
                Me.butOk.Enabled = Me.ValidateInput
            End If
        End Using
    End Sub

    Private Sub LoadSettings()
        Me.txtPickUpFolder.Text = Settings.PickUpFolder
        Me.txtProcessedFolder.Text = Settings.ProcessedFolder
        Me.txtOutputFolder.Text = Settings.OutputFolder
        Me.txtAppointerMnemonic.Text = Settings.AifAppointerMnemonic
        Me.txtAppointerName.Text = Settings.AifAppointerName
        Me.txtAppointerBranchID.Text = Settings.AifAppointerBranchID
        Me.txtAppointerBranchName.Text = Settings.AifAppointerBranchName
        ' If the stored ID matches no item, nothing is selected and the check below falls back to
        ' the first capital, Adelaide.
        Me.cmbStateCapital.SelectedValue = Settings.AifStateCapital
        Me.txtBsbCollectingFI.Text = Settings.AifBSBCollectingFI

        If Me.cmbStateCapital.SelectedItem Is Nothing Then
            Me.cmbStateCapital.SelectedItem = Me.m_lstCapitals(0)
        End If

        ' Any stored source other than ExternalStore is shown as the Settings option. Both buttons
        ' and the path box are set explicitly because CheckedChanged fires only when a value
        ' actually changes.
        If Settings.AifSequenceSource = clsSettings.SequenceSource.ExternalStore Then
            Me.rbAifSequenceExternal.Checked = True
            Me.rbAifSequenceSettings.Checked = False
            Me.txtAifSequenceExternalPath.Enabled = True
        Else
            Me.rbAifSequenceExternal.Checked = False
            Me.rbAifSequenceSettings.Checked = True
            Me.txtAifSequenceExternalPath.Enabled = False
        End If

        Me.txtAifSequenceExternalPath.Text = Settings.AifSequenceExternalStore

        ' Assigning Checked raises cbCreditEnable_CheckedChanged only when the value differs from
        ' the current state.
        Me.cbCreditEnable.Checked = Settings.CreditEnable
        Me.txtCreditBSB.Text = Settings.CreditBSB
        Me.txtCreditAccount.Text = Settings.CreditAccount
        Me.txtCreditTranCode.Text = Settings.CreditTranCode
        Me.txtCreditAuxDom.Text = Settings.CreditAuxDom
        Me.txtCreditExAuxDom.Text = Settings.CreditExAuxDom
        Me.txtCreditFrom.Text = Settings.CreditFrom
        Me.txtCreditAuthorizedBy.Text = Settings.CreditAuthorizedBy
        Me.txtCreditSaveFolder.Text = Settings.CreditSaveFolder

        Me.txtSmtpHost.Text = Settings.SMTPHost
        ' The stored port must lie within the control's range of 1 to 65535.
        Me.nudSmtpPort.Value = Settings.SMTPPort
        Me.cmbSmtpMethod.SelectedValue = Settings.SMTPMethod
        Me.txtSmtpUser.Text = Settings.SMTPUser
        Me.txtSmtpPass.Text = Settings.SMTPPass

        Me.txtSmtpFrom.Text = Settings.EMailFrom

        ' As with the state capital, an unmatched stored method falls back to the first entry,
        ' Plain.
        If Me.cmbSmtpMethod.SelectedItem Is Nothing Then
            Me.cmbSmtpMethod.SelectedItem = Me.m_lstSmtpMethods(0)
        End If

        Me.txtAutoSuccess.Text = Settings.EMailSuccess
        Me.txtAutoFail.Text = Settings.EMailFail

        ' Runs the checks once so the OK button and error icons match the loaded values before the
        ' user edits anything.
        Me.butOk.Enabled = Me.ValidateInput
    End Sub

    Private Sub SaveSettings()
        Settings.PickUpFolder = Me.txtPickUpFolder.Text
        Settings.ProcessedFolder = Me.txtProcessedFolder.Text
        Settings.OutputFolder = Me.txtOutputFolder.Text
        Settings.AifAppointerMnemonic = Me.txtAppointerMnemonic.Text
        Settings.AifAppointerName = Me.txtAppointerName.Text
        Settings.AifAppointerBranchID = Me.txtAppointerBranchID.Text
        Settings.AifAppointerBranchName = Me.txtAppointerBranchName.Text
        ' This stores the selected StateID, such as "P" for Perth, not the displayed name.
        Settings.AifStateCapital = Me.cmbStateCapital.SelectedValue
        Settings.AifBSBCollectingFI = Me.txtBsbCollectingFI.Text

        If Me.rbAifSequenceExternal.Checked = True Then
            Settings.AifSequenceSource = clsSettings.SequenceSource.ExternalStore
        Else
            Settings.AifSequenceSource = clsSettings.SequenceSource.Settings
        End If

        Settings.AifSequenceExternalStore = Me.txtAifSequenceExternalPath.Text

        Settings.CreditEnable = Me.cbCreditEnable.Checked
        Settings.CreditBSB = Me.txtCreditBSB.Text
        Settings.CreditAccount = Me.txtCreditAccount.Text
        Settings.CreditTranCode = Me.txtCreditTranCode.Text
        Settings.CreditAuxDom = Me.txtCreditAuxDom.Text
        Settings.CreditExAuxDom = Me.txtCreditExAuxDom.Text
        Settings.CreditFrom = Me.txtCreditFrom.Text
        Settings.CreditAuthorizedBy = Me.txtCreditAuthorizedBy.Text
        Settings.CreditSaveFolder = Me.txtCreditSaveFolder.Text

        Settings.SMTPHost = Me.txtSmtpHost.Text
        ' NumericUpDown.Value is a Decimal, so it is converted to Integer for the setting.
        Settings.SMTPPort = CInt(Me.nudSmtpPort.Value)
        Settings.SMTPMethod = CType(Me.cmbSmtpMethod.SelectedValue, SmtpMethodEnum)
        Settings.SMTPUser = Me.txtSmtpUser.Text
        Settings.SMTPPass = Me.txtSmtpPass.Text

        Settings.EMailFrom = Me.txtSmtpFrom.Text
        Settings.EMailSuccess = Me.txtAutoSuccess.Text
        Settings.EMailFail = Me.txtAutoFail.Text

        ' Configured is set before Settings.SaveSettings so that it is saved along with the other
        ' values. Any exception from the save reaches butOk_Click, which keeps the dialog open.
        Settings.Configured = True
        Settings.SaveSettings()
    End Sub

    ''' <summary>
    ''' Checks run in a fixed order and stop at the first failure, so only one control shows an
    ''' error at a time. Controls after the failing one are not reached, and their icons keep
    ''' whatever state they had. A passing check clears its own control's error.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        If Me.txtPickUpFolder.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtPickUpFolder, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtPickUpFolder, "Pick-Up Folder is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtPickUpFolder, Nothing)
        End If

        If Me.txtProcessedFolder.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtProcessedFolder, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtProcessedFolder, "Processed Folder is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtProcessedFolder, Nothing)
        End If

        If Me.txtOutputFolder.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtOutputFolder, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtOutputFolder, "Output Folder is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtOutputFolder, Nothing)
        End If

        If Me.txtAppointerMnemonic.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtAppointerMnemonic, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtAppointerMnemonic, "Appointer Mnemonic is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtAppointerMnemonic, Nothing)
        End If

        If Me.txtAppointerName.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtAppointerName, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtAppointerName, "Appointer Name is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtAppointerName, Nothing)
        End If

        If Me.txtAppointerBranchID.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtAppointerBranchID, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtAppointerBranchID, "Appointer Branch ID is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtAppointerBranchID, Nothing)
        End If

        If Me.txtAppointerBranchName.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtAppointerBranchName, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtAppointerBranchName, "Appointer Branch Name is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtAppointerBranchName, Nothing)
        End If

        If Me.cmbStateCapital.SelectedIndex < 0 Then
            Me.epError.SetIconAlignment(Me.cmbStateCapital, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.cmbStateCapital, "State Capital is required")
            Return (False)
        Else
            Me.epError.SetError(Me.cmbStateCapital, Nothing)
        End If

        ' The emptiness check comes before the format check on the same box, so an empty entry
        ' shows "is required" rather than "not a valid BSB".
        If Me.txtBsbCollectingFI.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtBsbCollectingFI, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtBsbCollectingFI, "BSB of Collecting FI is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtBsbCollectingFI, Nothing)
        End If

        ' A BSB must contain exactly six digits; spaces and hyphens are allowed but not counted.
        ' For example, "062-000" has six digits and passes, while "06200" has five and fails.
        If Not Me.ValidateBankDetails(Me.txtBsbCollectingFI.Text, 6) Then
            Me.epError.SetIconAlignment(Me.txtBsbCollectingFI, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtBsbCollectingFI, "Entry is not a valid BSB")
            Return (False)
        Else
            Me.epError.SetError(Me.txtBsbCollectingFI, Nothing)
        End If

        ' When credit is off, each credit check takes its Else branch, which clears any error left
        ' on that field. Tran code and both aux-dom boxes are never required.
        If Me.cbCreditEnable.Checked = True AndAlso Me.txtCreditBSB.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtCreditBSB, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditBSB, "BSB is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditBSB, Nothing)
        End If

        If Me.cbCreditEnable.Checked = True AndAlso Not Me.ValidateBankDetails(Me.txtCreditBSB.Text, 6) Then
            Me.epError.SetIconAlignment(Me.txtCreditBSB, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditBSB, "Entry is not a valid BSB")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditBSB, Nothing)
        End If

        If Me.cbCreditEnable.Checked = True AndAlso Me.txtCreditAccount.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtCreditAccount, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditAccount, "Account is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditAccount, Nothing)
        End If

        ' No length is passed here, so any mix of digits, spaces and hyphens is accepted as an
        ' account number, such as "12 345-6". An empty entry is already rejected by the check
        ' above.
        If Me.cbCreditEnable.Checked = True AndAlso Not Me.ValidateBankDetails(Me.txtCreditAccount.Text) Then
            Me.epError.SetIconAlignment(Me.txtCreditAccount, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditAccount, "Entry is not a valid account number")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditAccount, Nothing)
        End If

        If Me.cbCreditEnable.Checked = True AndAlso Me.txtCreditFrom.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtCreditFrom, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditFrom, "From is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditFrom, Nothing)
        End If

        If Me.cbCreditEnable.Checked = True AndAlso Me.txtCreditAuthorizedBy.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtCreditAuthorizedBy, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditAuthorizedBy, "Authorized By is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditAuthorizedBy, Nothing)
        End If

        If Me.cbCreditEnable.Checked = True AndAlso Me.txtCreditSaveFolder.Text.Length = 0 Then
            Me.epError.SetIconAlignment(Me.txtCreditSaveFolder, ErrorIconAlignment.MiddleLeft)
            Me.epError.SetError(Me.txtCreditSaveFolder, "Save Folder is required")
            Return (False)
        Else
            Me.epError.SetError(Me.txtCreditSaveFolder, Nothing)
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' Returns False as soon as a character outside the allowed set appears; letters, dots and
    ''' non-ASCII digits all fail. When intLength is zero, the digit count is ignored, so "--" or an
    ''' empty string passes. With intLength 6, an empty string fails because it has zero digits.
    ''' </summary>
    Private Function ValidateBankDetails(strValue As String, Optional intLength As Integer = 0) As Boolean
        Dim lstValidCharacters As New List(Of Char)
        Dim intNumbers As Integer

        ' The string is added as its characters. Indexes 0 to 9 hold the digits, 10 the space and
        ' 11 the hyphen, which the digit count below relies on.
        lstValidCharacters.AddRange("0123456789 -")

        For Each strCharacter As Char In strValue
            If Not lstValidCharacters.Contains(strCharacter) Then
                Return (False)
            Else
                ' Index 9 or less means a digit, so only digits are counted. For "062-000", the
                ' hyphen has index 11 and is skipped, leaving a count of 6.
                If lstValidCharacters.IndexOf(strCharacter) <= 9 Then
                    intNumbers += 1
                End If
            End If
        Next

        If intLength > 0 Then
            If intNumbers <> intLength Then
                Return (False)
            End If
        End If

        Return (True)
    End Function

    ''' <summary>
    ''' A display item for the state-capital combo box: StateName is shown and StateID is the bound
    ''' value.
    ''' </summary>
    Private Class StateCapital
        Public Property StateID As String
        Public Property StateName As String

        Public Sub New(strStateID As String, strStateName As String)
            Me.StateID = strStateID
            Me.StateName = strStateName
        End Sub
    End Class

    ''' <summary>
    ''' A display item for the SMTP method combo box: Name is shown and the Method enum is the bound
    ''' value, which SaveSettings casts back with CType.
    ''' </summary>
    Private Class SmtpMethod
        Public Property Method As SmtpMethodEnum
        Public Property Name As String

        Public Sub New(smeMethod As SmtpMethodEnum, strName As String)
            Me.Method = smeMethod
            Me.Name = strName
        End Sub
    End Class
End Class
