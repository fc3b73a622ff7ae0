' Shows a problem cheque's fields, MICR line and front and back images in text boxes, a combo box
' and two picture boxes, and writes the user's edits back into the cheque. Updates from the cheque
' to the screen come from the ProblemCheque setter and the cheque's PropertyChanged handler.
' Updates from the screen to the cheque come from the change handlers, which store the new values,
' call Check on the cheque, recolour the flagged boxes and raise AifUpdated. Editing a field
' rebuilds the MICR line with CompileMicrLine, while editing the MICR line splits it back into
' fields with DecodeMicrLine. Code writes to the controls only while m_blnIgnoreChanges is set, so
' the change handlers do not echo those writes back into the cheque.
Imports System.ComponentModel
Imports System.Text
Imports System
Imports System.Globalization

Public Class ProblemChequeEditor

#Region "Variables"

    ''' <summary>
    ''' Marks both ends of the amount field in a MICR line; DecodeMicrLine looks for it at the end
    ''' of the line and strips it from the parsed amount.
    ''' </summary>
    Private Const SYMBOL_AMOUNT As Char = "$"
    ''' <summary>
    ''' Removed from BSB and account entries before they are stored, and put back between the third
    ''' and fourth BSB digits by CompileMicrLine.
    ''' </summary>
    Private Const SYMBOL_DASH As Char = "-"
    ''' <summary>
    ''' Closes the BSB field in a MICR line; CompileMicrLine appends it and DecodeMicrLine uses it
    ''' to find where the BSB ends.
    ''' </summary>
    Private Const SYMBOL_BSB As Char = "T"
    ''' <summary>
    ''' Opens each auxiliary domestic field and the BSB, and closes the account field, both when
    ''' compiling and when decoding a MICR line.
    ''' </summary>
    Private Const SYMBOL_DOMESTIC As Char = "U"
    ''' <summary>
    ''' Stands for an unreadable MICR character: the decode scans step over it inside a field, and
    ''' UpdateErrorState flags any MICR text that still holds one.
    ''' </summary>
    Private Const SYMBOL_ERROR As Char = "?"

#End Region

#Region "Events"

    ''' <summary>
    ''' Raised after a user edit has been written into the cheque, and for text edits also after
    ''' Check and the recolouring; writes made while m_blnIgnoreChanges is set never raise it.
    ''' </summary>
    Public Event AifUpdated(sender As Object, e As EventArgs)

#End Region

#Region "Properties"

    ''' <summary>
    ''' Declared WithEvents so the PropertyChanged handler follows whichever cheque is assigned and
    ''' stops listening to the one it replaces.
    ''' </summary>
    Private WithEvents m_pcProblemCheque As ProblemCheque
    <Browsable(False), _
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ProblemCheque As ProblemCheque
        Get
            Return m_pcProblemCheque
        End Get
        Set(pcValue As ProblemCheque)
            ' Assigning the same instance again does nothing, so the controls are not reloaded
            ' from an unchanged reference.
            If (m_pcProblemCheque IsNot pcValue) Then
                m_pcProblemCheque = pcValue

                If (m_pcProblemCheque IsNot Nothing) Then
                    ' Held while the controls are filled. Without it, each Text assignment would
                    ' fire ChequeProperties_TextChanged, which would write the half-loaded boxes
                    ' back and recompile the MICR line over the cheque's own.
                    m_blnIgnoreChanges = True

                    txtExAuxDom.Text = m_pcProblemCheque.Cheque.ExAuxDom
                    txtAuxDom.Text = m_pcProblemCheque.Cheque.AuxDom
                    txtBsb.Text = m_pcProblemCheque.Cheque.BSB
                    txtAccount.Text = m_pcProblemCheque.Cheque.Account
                    txtTranCode.Text = m_pcProblemCheque.Cheque.TransactionCode
                    txtAmount.Text = m_pcProblemCheque.Cheque.Amount
                    txtMicr.Text = m_pcProblemCheque.Cheque.MicrLine
                    ' Debit selects item 0 and every other document type selects item 1, matching
                    ' the reverse mapping in cmbDocumentType_SelectedIndexChanged.
                    cmbDocumentType.SelectedIndex = IIf(m_pcProblemCheque.Cheque.DocumentType = AifEntry.DocumentTypeEnum.Debit, 0, 1)

                    SetFrontImage(m_pcProblemCheque.Cheque.FrontImage)
                    SetBackImage(m_pcProblemCheque.Cheque.BackImage)

                    ' The colours here come from the cheque's own flags, not from
                    ' UpdateErrorState's checks on the text.
                    SetErrorState(txtAuxDom, m_pcProblemCheque.IsAuxDomBlank)
                    SetErrorState(txtBsb, m_pcProblemCheque.IsBsbBlank)
                    SetErrorState(txtAccount, m_pcProblemCheque.IsAccountBlank)
                    SetErrorState(txtAmount, m_pcProblemCheque.IsNegative)
                    SetErrorState(txtMicr, m_pcProblemCheque.IsInvalidMicr)

                    m_blnIgnoreChanges = False
                Else
                    m_blnIgnoreChanges = True

                    txtExAuxDom.Text = String.Empty
                    txtAuxDom.Text = String.Empty
                    txtBsb.Text = String.Empty
                    txtAccount.Text = String.Empty
                    txtTranCode.Text = String.Empty
                    txtAmount.Text = String.Empty
                    txtMicr.Text = String.Empty
                    ' Index -1 leaves the combo box with no selection; the flag keeps the
                    ' resulting SelectedIndexChanged from writing a document type.
                    cmbDocumentType.SelectedIndex = -1

                    SetFrontImage(Nothing)
                    SetBackImage(Nothing)

                    SetErrorState(txtAuxDom, False)
                    SetErrorState(txtBsb, False)
                    SetErrorState(txtAccount, False)
                    SetErrorState(txtAmount, False)
                    SetErrorState(txtMicr, False)

                    m_blnIgnoreChanges = False
                End If

                ' Runs after either branch, so the controls are enabled only while a cheque is
                ' assigned.
                UpdateEnableState()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Applied to the text boxes by UpdateEnableState only while a cheque is assigned; with none
    ''' assigned, the boxes are read-only regardless.
    ''' </summary>
    Private m_blnReadOnly As Boolean
    <DefaultValue(False)> _
    Public Property [ReadOnly] As Boolean
        Get
            Return m_blnReadOnly
        End Get
        Set(value As Boolean)
            ' Only a real change triggers the work below. That work recomputes ErrorState and the
            ' box colours from the text, replacing the colours taken from the cheque's flags, and
            ' then reapplies read-only to the boxes.
            If (Not System.Object.Equals(m_blnReadOnly, value)) Then
                m_blnReadOnly = value

                UpdateErrorState()
                UpdateEnableState()
            End If
        End Set
    End Property

    ''' <summary>
    ''' True while code, not the user, is writing to the controls; each change handler tests it
    ''' first and does nothing when it is set.
    ''' </summary>
    Private m_blnIgnoreChanges As Boolean

    ''' <summary>
    ''' Set only by UpdateErrorState, which runs only when ReadOnly changes, so it describes the
    ''' text boxes as they were at that moment rather than after later edits.
    ''' </summary>
    Private m_blnErrorState As Boolean = False
    Public ReadOnly Property ErrorState As Boolean
        Get
            Return m_blnErrorState
        End Get
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Refreshes only the control that matches the changed property name. The Case labels expect
    ''' nested cheque properties as 'Cheque.' plus the name, and any name not listed is ignored. The
    ''' flag stops the refreshed boxes from firing their own handlers back into the cheque.
    ''' </summary>
    Private Sub m_pcProblemCheque_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles m_pcProblemCheque.PropertyChanged
        m_blnIgnoreChanges = True

        Select Case e.PropertyName
            Case "Cheque.ExAuxDom"
                txtExAuxDom.Text = m_pcProblemCheque.Cheque.ExAuxDom
            Case "Cheque.AuxDom"
                txtAuxDom.Text = m_pcProblemCheque.Cheque.AuxDom
            Case "Cheque.BSB"
                txtBsb.Text = m_pcProblemCheque.Cheque.BSB
            Case "Cheque.Account"
                txtAccount.Text = m_pcProblemCheque.Cheque.Account
            Case "Cheque.TransactionCode"
                txtTranCode.Text = m_pcProblemCheque.Cheque.TransactionCode
            Case "Cheque.Amount"
                txtAmount.Text = m_pcProblemCheque.Cheque.Amount
            Case "Cheque.MicrLine"
                txtMicr.Text = m_pcProblemCheque.Cheque.MicrLine
            Case "Cheque.DocumentType"
                cmbDocumentType.SelectedIndex = IIf(m_pcProblemCheque.Cheque.DocumentType = AifEntry.DocumentTypeEnum.Debit, 0, 1)
            Case "Cheque.FrontImage"
                SetFrontImage(m_pcProblemCheque.Cheque.FrontImage)
            Case "Cheque.BackImage"
                SetBackImage(m_pcProblemCheque.Cheque.BackImage)
            Case "IsAuxDomBlank"
                SetErrorState(txtAuxDom, m_pcProblemCheque.IsAuxDomBlank)
            Case "IsBsbBlank"
                SetErrorState(txtBsb, m_pcProblemCheque.IsBsbBlank)
            Case "IsAccountBlank"
                SetErrorState(txtAccount, m_pcProblemCheque.IsAccountBlank)
            Case "IsNegative"
                SetErrorState(txtAmount, m_pcProblemCheque.IsNegative)
            Case "IsInvalidMicr"
                SetErrorState(txtMicr, m_pcProblemCheque.IsInvalidMicr)
        End Select

        m_blnIgnoreChanges = False
    End Sub

    ''' <summary>
    ''' Shared by five boxes: whichever one changed, all five are copied into the cheque. The MICR
    ''' line is then rebuilt from them, the cheque is rechecked, the boxes are recoloured and
    ''' AifUpdated is raised. Amount has its own handler because the compiled MICR line carries no
    ''' amount.
    ''' </summary>
    Private Sub ChequeProperties_TextChanged(sender As Object, e As EventArgs) Handles txtExAuxDom.TextChanged, _
                                                                        txtAuxDom.TextChanged, _
                                                                        txtBsb.TextChanged, _
                                                                        txtAccount.TextChanged, _
                                                                        txtTranCode.TextChanged
        If (Not m_blnIgnoreChanges) Then
            ' Update the aif entry based on the text fields.
            m_pcProblemCheque.Cheque.ExAuxDom = txtExAuxDom.Text.Trim
            m_pcProblemCheque.Cheque.AuxDom = txtAuxDom.Text.Trim

            ' Dashes are dropped before storing, so a BSB typed as '062-000' is stored as
            ' '062000'.
            m_pcProblemCheque.Cheque.BSB = txtBsb.Text.Replace(SYMBOL_DASH, String.Empty).Trim
            m_pcProblemCheque.Cheque.Account = txtAccount.Text.Replace(SYMBOL_DASH, String.Empty).Trim

            m_pcProblemCheque.Cheque.TransactionCode = txtTranCode.Text.Trim

            ' Compile the micr line
            m_blnIgnoreChanges = True

            ' The flag set just above keeps the txtMicr write below from running
            ' txtMicr_TextChanged, which would decode the new line and overwrite the boxes the
            ' user is typing in.
            m_pcProblemCheque.Cheque.MicrLine = CompileMicrLine()
            ' Marks the cheque's MICR line as edited by hand.
            m_pcProblemCheque.Cheque.MicrRepaired = True

            txtMicr.Text = m_pcProblemCheque.Cheque.MicrLine

            m_blnIgnoreChanges = False

            ' Check runs after the new values are in place, so the flags read by SetErrorState
            ' below describe them.
            m_pcProblemCheque.Check()

            SetErrorState(txtAuxDom, m_pcProblemCheque.IsAuxDomBlank)
            SetErrorState(txtBsb, m_pcProblemCheque.IsBsbBlank)
            SetErrorState(txtAccount, m_pcProblemCheque.IsAccountBlank)
            SetErrorState(txtAmount, m_pcProblemCheque.IsNegative)
            SetErrorState(txtMicr, m_pcProblemCheque.IsInvalidMicr)

            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' The amount is stored only when the text parses and has at most two decimal places. Otherwise
    ''' the cheque keeps its previous amount, yet Check, the recolouring and AifUpdated still run.
    ''' The MICR line is not rebuilt because CompileMicrLine writes no amount.
    ''' </summary>
    Private Sub txtAmount_TextChanged(sender As Object, e As EventArgs) Handles txtAmount.TextChanged
        If (Not m_blnIgnoreChanges) Then
            Dim decAmount As Decimal

            ' Accepts a sign or currency symbol on either side, and thousands separators. With
            ' Nothing as the provider, the current culture's number format applies; for example,
            ' '$1,234.50' gives 1234.50.
            If (Decimal.TryParse(txtAmount.Text.Trim, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowTrailingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or NumberStyles.AllowCurrencySymbol, Nothing, decAmount)) Then
                ' Make sure it doesn't have more than 2 decimal places.
                If (Int(decAmount * 100) = decAmount * 100) Then
                    ' Scaling by 100 must give a whole number: 12.34 gives 1234 and passes, while
                    ' 12.345 gives 1234.5, Int gives 1234, and the value is dropped.
                    m_pcProblemCheque.Cheque.Amount = decAmount
                End If
            End If

            m_pcProblemCheque.Check()

            SetErrorState(txtAuxDom, m_pcProblemCheque.IsAuxDomBlank)
            SetErrorState(txtBsb, m_pcProblemCheque.IsBsbBlank)
            SetErrorState(txtAccount, m_pcProblemCheque.IsAccountBlank)
            SetErrorState(txtAmount, m_pcProblemCheque.IsNegative)
            SetErrorState(txtMicr, m_pcProblemCheque.IsInvalidMicr)

            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Item 0 maps to Debit and any other index to Credit. Unlike the text handlers, this one does
    ''' not call Check or recolour the boxes.
    ''' </summary>
    Private Sub cmbDocumentType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbDocumentType.SelectedIndexChanged
        If (Not m_blnIgnoreChanges) Then
            ' Update the aif entry based on the selection.
            m_blnIgnoreChanges = True

            m_pcProblemCheque.Cheque.DocumentType = IIf(cmbDocumentType.SelectedIndex = 0, AifEntry.DocumentTypeEnum.Debit, AifEntry.DocumentTypeEnum.Credit)

            m_blnIgnoreChanges = False

            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Stores the raw MICR text, then decodes it. Each field box and cheque value is overwritten
    ''' with its decoded part, or with an empty string where that part failed to decode. The amount
    ''' is overwritten only when it decoded; otherwise it keeps its old value. The flag stops those
    ''' box writes from running ChequeProperties_TextChanged, which would recompile the line over
    ''' what the user typed.
    ''' </summary>
    Private Sub txtMicr_TextChanged(sender As Object, e As EventArgs) Handles txtMicr.TextChanged
        If (Not m_blnIgnoreChanges) Then
            m_pcProblemCheque.Cheque.MicrLine = txtMicr.Text

            m_blnIgnoreChanges = True

            Try
                Dim typMicrLine As MicrLine = DecodeMicrLine(txtMicr.Text)

                If (typMicrLine.blnExtraAuxDomesticValid) Then
                    ' Dashes and spaces are stripped before storing, the same as
                    ' ChequeProperties_TextChanged does for typed BSB and account values.
                    m_pcProblemCheque.Cheque.ExAuxDom = typMicrLine.strExtraAuxDomesticValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                    txtExAuxDom.Text = typMicrLine.strExtraAuxDomesticValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                Else
                    m_pcProblemCheque.Cheque.ExAuxDom = String.Empty
                    txtExAuxDom.Text = String.Empty
                End If

                If (typMicrLine.blnAuxDomesticValid) Then
                    m_pcProblemCheque.Cheque.AuxDom = typMicrLine.strAuxDomesticValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                    txtAuxDom.Text = typMicrLine.strAuxDomesticValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                Else
                    m_pcProblemCheque.Cheque.AuxDom = String.Empty
                    txtAuxDom.Text = String.Empty
                End If

                If (typMicrLine.blnBsbValid) Then
                    m_pcProblemCheque.Cheque.BSB = typMicrLine.strBsbValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                    txtBsb.Text = typMicrLine.strBsbValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                Else
                    m_pcProblemCheque.Cheque.BSB = String.Empty
                    txtBsb.Text = String.Empty
                End If

                If (typMicrLine.blnAccountValid) Then
                    m_pcProblemCheque.Cheque.Account = typMicrLine.strAccountValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                    txtAccount.Text = typMicrLine.strAccountValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                Else
                    m_pcProblemCheque.Cheque.Account = String.Empty
                    txtAccount.Text = String.Empty
                End If

                If (typMicrLine.blnTranValid) Then
                    m_pcProblemCheque.Cheque.TransactionCode = typMicrLine.strTranValue.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
                    ' The box gets the decoded code as it stands. DecodeMicrLine has already
                    ' removed its spaces and only lets digits through, so this matches the stored
                    ' value.
                    txtTranCode.Text = typMicrLine.strTranValue
                Else
                    m_pcProblemCheque.Cheque.TransactionCode = String.Empty
                    txtTranCode.Text = String.Empty
                End If

                If (typMicrLine.blnAmountValid) Then
                    m_pcProblemCheque.Cheque.Amount = typMicrLine.decAmountValue
                    ' ToString shows the decoded amount, already divided by 100, in the current
                    ' culture; for example, 123.45.
                    txtAmount.Text = typMicrLine.decAmountValue.ToString
                End If
            Catch ex As Exception
                ' Any exception while decoding clears the five text fields in both the cheque and
                ' the boxes; the amount is left as it was.
                m_pcProblemCheque.Cheque.ExAuxDom = String.Empty
                txtExAuxDom.Text = String.Empty
                m_pcProblemCheque.Cheque.AuxDom = String.Empty
                txtAuxDom.Text = String.Empty
                m_pcProblemCheque.Cheque.BSB = String.Empty
                txtBsb.Text = String.Empty
                m_pcProblemCheque.Cheque.Account = String.Empty
                txtAccount.Text = String.Empty
                m_pcProblemCheque.Cheque.TransactionCode = String.Empty
                txtTranCode.Text = String.Empty
            Finally
                ' Reset in Finally, so a failed decode cannot leave every change handler switched
                ' off.
                m_blnIgnoreChanges = False
            End Try

            ' Check and the recolouring run after the flag is cleared, whether or not decoding
            ' failed.
            m_pcProblemCheque.Check()

            SetErrorState(txtAuxDom, m_pcProblemCheque.IsAuxDomBlank)
            SetErrorState(txtBsb, m_pcProblemCheque.IsBsbBlank)
            SetErrorState(txtAccount, m_pcProblemCheque.IsAccountBlank)
            SetErrorState(txtAmount, m_pcProblemCheque.IsNegative)
            SetErrorState(txtMicr, m_pcProblemCheque.IsInvalidMicr)

            ' Set after Check here, whereas ChequeProperties_TextChanged sets it before Check.
            m_pcProblemCheque.Cheque.MicrRepaired = True

            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' With a cheque assigned, every control is enabled and the text boxes follow ReadOnly. The
    ''' combo box has no read-only setting here, so it stays selectable even when ReadOnly is True.
    ''' With no cheque, everything is disabled and the boxes are read-only.
    ''' </summary>
    Private Sub UpdateEnableState()
        If (m_pcProblemCheque IsNot Nothing) Then
            txtExAuxDom.Enabled = True
            txtAuxDom.Enabled = True
            txtBsb.Enabled = True
            txtAccount.Enabled = True
            txtTranCode.Enabled = True
            txtAmount.Enabled = True
            txtMicr.Enabled = True
            cmbDocumentType.Enabled = True

            txtExAuxDom.ReadOnly = m_blnReadOnly
            txtAuxDom.ReadOnly = m_blnReadOnly
            txtBsb.ReadOnly = m_blnReadOnly
            txtAccount.ReadOnly = m_blnReadOnly
            txtTranCode.ReadOnly = m_blnReadOnly
            txtAmount.ReadOnly = m_blnReadOnly
            txtMicr.ReadOnly = m_blnReadOnly
        Else
            txtExAuxDom.Enabled = False
            txtAuxDom.Enabled = False
            txtBsb.Enabled = False
            txtAccount.Enabled = False
            txtTranCode.Enabled = False
            txtAmount.Enabled = False
            txtMicr.Enabled = False
            cmbDocumentType.Enabled = False

            txtExAuxDom.ReadOnly = True
            txtAuxDom.ReadOnly = True
            txtBsb.ReadOnly = True
            txtAccount.ReadOnly = True
            txtTranCode.ReadOnly = True
            txtAmount.ReadOnly = True
            txtMicr.ReadOnly = True
        End If
    End Sub

    ''' <summary>
    ''' Builds the new image before disposing the old one, so the picture box never points at a
    ''' disposed image; Nothing clears it. The old image is taken from the box itself, so whatever
    ''' image this method put there earlier is disposed on the next call.
    ''' </summary>
    Private Sub SetFrontImage(abytImageBytes As Byte())
        Dim iOldImage As Image
        iOldImage = pbFront.Image

        If (abytImageBytes IsNot Nothing) Then
            ' The image reads its stream as it is drawn, so the stream stays open with it.
            pbFront.Image = Image.FromStream(New IO.MemoryStream(abytImageBytes))
        Else
            pbFront.Image = Nothing
        End If

        If (iOldImage IsNot Nothing) Then
            iOldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Same sequence as SetFrontImage, for the back picture box.
    ''' </summary>
    Private Sub SetBackImage(abytImageBytes As Byte())
        Dim iOldImage As Image
        iOldImage = pbBack.Image

        If (abytImageBytes IsNot Nothing) Then
            ' The image reads its stream as it is drawn, so the stream stays open with it.
            pbBack.Image = Image.FromStream(New IO.MemoryStream(abytImageBytes))
        Else
            pbBack.Image = Nothing
        End If

        If (iOldImage IsNot Nothing) Then
            iOldImage.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Recomputes ErrorState from the text boxes rather than from the cheque's flags, using its own
    ''' rules. A box fails when auxiliary domestic or account is blank, when BSB is not exactly six
    ''' characters once dashes and spaces go, when the amount is not a positive value with at most
    ''' two decimals, or when the MICR line is blank or contains '?'. Any one failure sets
    ''' ErrorState; extra auxiliary domestic and the transaction code are not checked.
    ''' </summary>
    Private Sub UpdateErrorState()
        m_blnErrorState = False

        If (String.IsNullOrWhiteSpace(txtAuxDom.Text.Trim)) Then
            m_blnErrorState = True
            SetErrorState(txtAuxDom, True)
        Else
            SetErrorState(txtAuxDom, False)
        End If

        ' For example, '062-000' leaves 062000, six characters, and passes, while '06200' leaves
        ' five and fails. Only the count is tested, not whether the characters are digits.
        If ((String.IsNullOrWhiteSpace(txtBsb.Text.Trim)) OrElse (txtBsb.Text.Trim.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty).Length <> 6)) Then
            m_blnErrorState = True
            SetErrorState(txtBsb, True)
        Else
            SetErrorState(txtBsb, False)
        End If

        If (String.IsNullOrWhiteSpace(txtAccount.Text.Trim)) Then
            m_blnErrorState = True
            SetErrorState(txtAccount, True)
        Else
            SetErrorState(txtAccount, False)
        End If

        Dim decAmount As Decimal
        ' Zero and negative amounts fail here, so '0.00' turns the box red; '12.345' fails the
        ' two-decimal test because 1234.5 is not whole.
        If ((Not Decimal.TryParse(txtAmount.Text.Trim, NumberStyles.AllowLeadingWhite Or NumberStyles.AllowTrailingWhite Or NumberStyles.AllowLeadingSign Or NumberStyles.AllowTrailingSign Or NumberStyles.AllowDecimalPoint Or NumberStyles.AllowThousands Or NumberStyles.AllowCurrencySymbol, Nothing, decAmount)) OrElse (decAmount <= 0) OrElse (Int(decAmount * 100) <> decAmount * 100)) Then
            m_blnErrorState = True
            SetErrorState(txtAmount, True)
        Else
            SetErrorState(txtAmount, False)
        End If

        ' No Trim is needed first, because IsNullOrWhiteSpace already treats all-space text as
        ' blank.
        If ((String.IsNullOrWhiteSpace(txtMicr.Text)) OrElse (txtMicr.Text.Contains(SYMBOL_ERROR))) Then
            m_blnErrorState = True
            SetErrorState(txtMicr, True)
        Else
            SetErrorState(txtMicr, False)
        End If
    End Sub

    ''' <summary>
    ''' Red with white text marks an error; otherwise the system window colours are restored. Any
    ''' control can be passed.
    ''' </summary>
    Private Sub SetErrorState(cControl As Control, blnState As Boolean)
        If (blnState) Then
            cControl.BackColor = Color.Red
            cControl.ForeColor = Color.White
        Else
            cControl.BackColor = Color.FromKnownColor(KnownColor.Window)
            cControl.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If
    End Sub

    ''' <summary>
    ''' Builds the MICR line from the text boxes as fixed-width, right-aligned fields: extra
    ''' auxiliary domestic in 14, auxiliary domestic in 7, BSB in 10, a space, account in 10, a
    ''' space, then the transaction code left-aligned in 3. PadLeft never truncates, so an over-long
    ''' value shifts every later field right. With auxiliary domestic 123456, BSB 062000, account
    ''' 12345678 and code 13, the result is 'U123456 U062-000T  12345678U 13'.
    ''' </summary>
    Private Function CompileMicrLine() As String
        Dim sbTemp As New StringBuilder

        ' Extra Auxillary Domestic
        If (Not String.IsNullOrWhiteSpace(txtExAuxDom.Text)) Then
            ' Reads the raw box text, so spaces the user typed end up inside the field; a blank
            ' field becomes all spaces.
            sbTemp.Append((SYMBOL_DOMESTIC & txtExAuxDom.Text).PadLeft(14))
        Else
            sbTemp.Append(Space(14))
        End If

        ' Auxillary Domestic
        If (Not String.IsNullOrWhiteSpace(txtAuxDom.Text)) Then
            sbTemp.Append((SYMBOL_DOMESTIC & txtAuxDom.Text).PadLeft(7))
        Else
            sbTemp.Append(Space(7))
        End If

        ' BSB
        Dim strBSB As String = txtBsb.Text.Replace(SYMBOL_DASH, String.Empty).Replace(" ", String.Empty)
        ' A dash goes after the third digit only when there are more than three. A blank BSB still
        ' writes 'UT', just as a blank account still writes its closing 'U'.
        If (strBSB.Length > 3) Then
            sbTemp.Append((SYMBOL_DOMESTIC & strBSB.Substring(0, 3) & SYMBOL_DASH & strBSB.Substring(3) & SYMBOL_BSB).PadLeft(10))
        Else
            sbTemp.Append((SYMBOL_DOMESTIC & strBSB & SYMBOL_BSB).PadLeft(10))
        End If

        ' Space
        sbTemp.Append(Space(1))

        ' Account
        sbTemp.Append((txtAccount.Text & SYMBOL_DOMESTIC).PadLeft(10))

        ' Space
        sbTemp.Append(Space(1))

        ' Transaction Code
        If (Not String.IsNullOrWhiteSpace(txtTranCode.Text)) Then
            sbTemp.Append(txtTranCode.Text.PadRight(3))
        Else
            sbTemp.Append(Space(3))
        End If

        ' Trim removes the padding of blank fields at either end, so the result does not keep
        ' fixed positions, and DecodeMicrLine must find fields by their symbols.
        Return sbTemp.ToString.Trim
    End Function

    ''' <summary>
    ''' Peels fields off the right end of the trimmed line in order: amount, transaction code,
    ''' account, BSB, auxiliary domestic, and then whatever remains as extra auxiliary domestic.
    ''' Each stage runs only if the remaining text ends in that field's closing symbol or a space.
    ''' It scans left to where the field starts, cuts the field from strBuffer and sets its valid
    ''' flag; a stage that is skipped or fails leaves its flag False and its value empty. Where a
    ''' scan steps over '?', that field then fails its character check.
    ''' </summary>
    Private Function DecodeMicrLine(strMicrLine As String) As MicrLine
        Dim typMicrLine As New MicrLine()
        Dim strBuffer As String = strMicrLine.Trim
        Dim strTrackedValue As String

        Dim intLocalEndIdx As Integer
        Dim intLocalCursorIdx As Integer

        ' Amount
        intLocalCursorIdx = -1
        ' Amount stage: the line must end in '$' or a space.
        intLocalEndIdx = strBuffer.Length - 1
        If (intLocalEndIdx >= 0) Then
            If ((strBuffer.Chars(intLocalEndIdx) = SYMBOL_AMOUNT) OrElse (strBuffer.Chars(intLocalEndIdx) = " ")) Then
                For L = intLocalEndIdx - 1 To 0 Step -1
                    ' The scan stops at the opening '$', which stays in the field, or at the first
                    ' character that is not a digit, '?' or space, which does not; reaching index
                    ' 0 makes the field run to the start. For '13 $0000012345$', the scan stops at
                    ' the second '$' and takes '$0000012345$'.
                    If (((strBuffer.Chars(L) = SYMBOL_AMOUNT)) Or (Not Char.IsNumber(strBuffer.Chars(L))) And (strBuffer.Chars(L) <> SYMBOL_ERROR) And (strBuffer.Chars(L) <> " ")) Then
                        If (strBuffer.Chars(L) = SYMBOL_AMOUNT) Then
                            intLocalCursorIdx = L
                            Exit For
                        Else
                            intLocalCursorIdx = L + 1
                            Exit For
                        End If
                    ElseIf (L = 0) Then
                        intLocalCursorIdx = 0
                    End If
                Next

                ' The cursor stays -1 only when the loop has nothing to scan, as for a line that
                ' is just '$', and the stage is then skipped.
                If (intLocalCursorIdx >= 0) Then
                    strTrackedValue = strBuffer.Substring(intLocalCursorIdx, intLocalEndIdx - intLocalCursorIdx + 1).Trim
                    ' The field is cut off so that the next stage sees only what lies to its left.
                    strBuffer = strBuffer.Substring(0, intLocalCursorIdx)

                    typMicrLine.blnAmountValid = strTrackedValue.Length > 0

                    ' Only the inner characters are checked; the first and last are taken as
                    ' delimiters. So a '?' or space between them makes the amount invalid even
                    ' though the scan accepted it.
                    For L = 1 To strTrackedValue.Length - 2
                        If (Not Char.IsNumber(strTrackedValue.Chars(L))) Then
                            typMicrLine.blnAmountValid = False
                            Exit For
                        End If
                    Next

                    If (typMicrLine.blnAmountValid) Then
                        ' Drops the delimiters and reads the rest as cents, so "$0000012345$"
                        ' becomes 12345, then 123.45.
                        strTrackedValue = strTrackedValue.Trim(SYMBOL_AMOUNT)

                        ' A parse failure, such as the empty string left by '$$', marks the amount
                        ' invalid.
                        If (Decimal.TryParse(strTrackedValue, typMicrLine.decAmountValue)) Then
                            typMicrLine.decAmountValue /= 100
                            typMicrLine.blnAmountValid = True
                        Else
                            typMicrLine.blnAmountValid = False
                        End If
                    End If
                End If
            End If
        End If

        ' Tran Code
        intLocalCursorIdx = -1
        ' Transaction code stage: runs when the remaining text ends in a digit or space, and takes
        ' the digits and spaces back to the first other character. From '12345678U 13' it takes '
        ' 13', trims it to '13' and leaves '12345678U'.
        intLocalEndIdx = strBuffer.Length - 1
        If (intLocalEndIdx >= 0) Then
            If ((Char.IsNumber(strBuffer.Chars(intLocalEndIdx))) OrElse (strBuffer.Chars(intLocalEndIdx) = " ")) Then
                For L = intLocalEndIdx To 0 Step -1
                    If ((Not Char.IsNumber(strBuffer.Chars(L)) AndAlso (strBuffer.Chars(L) <> " "))) Then
                        intLocalCursorIdx = L + 1
                        Exit For
                    ElseIf (L = 0) Then
                        intLocalCursorIdx = 0
                    End If
                Next

                If (intLocalCursorIdx >= 0) Then
                    strTrackedValue = strBuffer.Substring(intLocalCursorIdx, intLocalEndIdx - intLocalCursorIdx + 1).Trim
                    strBuffer = strBuffer.Substring(0, intLocalCursorIdx)

                    typMicrLine.blnTranValid = strTrackedValue.Length > 0

                    For L = 0 To strTrackedValue.Length - 1
                        ' After trimming, any inner space fails IsNumber, so '1 3' is invalid.
                        If (Not Char.IsNumber(strTrackedValue.Chars(L))) Then
                            typMicrLine.blnTranValid = False
                            Exit For
                        End If
                    Next

                    If (typMicrLine.blnTranValid) Then
                        typMicrLine.strTranValue = strTrackedValue.Replace(" ", String.Empty)
                    End If
                End If
            End If
        End If

        ' Account
        intLocalCursorIdx = -1
        ' Account stage: needs a closing 'U' or a space at the end. It scans left over digits,
        ' dashes, '?' and spaces, stopping after the first other character, such as the BSB's
        ' closing 'T'.
        intLocalEndIdx = strBuffer.Length - 1
        If (intLocalEndIdx >= 0) Then
            If ((strBuffer.Chars(intLocalEndIdx) = SYMBOL_DOMESTIC) OrElse (strBuffer.Chars(intLocalEndIdx) = " ")) Then
                For L = intLocalEndIdx - 1 To 0 Step -1
                    If (Not (Char.IsNumber(strBuffer.Chars(L)) Or (strBuffer.Chars(L) = SYMBOL_DASH) Or (strBuffer.Chars(L) = SYMBOL_ERROR) Or (strBuffer.Chars(L) = " "))) Then
                        intLocalCursorIdx = L + 1
                        Exit For
                    ElseIf (L = 0) Then
                        intLocalCursorIdx = 0
                    End If
                Next

                If (intLocalCursorIdx >= 0) Then
                    strTrackedValue = strBuffer.Substring(intLocalCursorIdx, intLocalEndIdx - intLocalCursorIdx + 1).Trim
                    strBuffer = strBuffer.Substring(0, intLocalCursorIdx)

                    typMicrLine.blnAccountValid = strTrackedValue.Length > 0

                    For L = 0 To strTrackedValue.Length - 1
                        ' The scan accepts '?' but this check does not, so an account with an
                        ' unread digit is invalid. Spaces and 'U' are removed from the stored
                        ' value, but dashes stay for the caller to strip.
                        If (Not (Char.IsNumber(strTrackedValue.Chars(L)) Or (strTrackedValue.Chars(L) = SYMBOL_DASH) Or (strTrackedValue.Chars(L) = SYMBOL_DOMESTIC) Or (strTrackedValue.Chars(L) = " "))) Then
                            typMicrLine.blnAccountValid = False
                            Exit For
                        End If
                    Next

                    If (typMicrLine.blnAccountValid) Then
                        typMicrLine.strAccountValue = strTrackedValue.Replace(" ", String.Empty).Replace(SYMBOL_DOMESTIC, String.Empty)
                    End If
                End If
            End If
        End If

        ' BSB
        intLocalCursorIdx = -1
        ' BSB stage: needs a closing 'T' or a space, and scans left to the opening 'U', which is
        ' kept in the field. From 'U123456 U062-000T' it takes 'U062-000T' and stores '062-000'.
        intLocalEndIdx = strBuffer.Length - 1
        If (intLocalEndIdx >= 0) Then
            If ((strBuffer.Chars(intLocalEndIdx) = SYMBOL_BSB) OrElse (strBuffer.Chars(intLocalEndIdx) = " ")) Then
                For L = intLocalEndIdx - 1 To 0 Step -1
                    If ((strBuffer.Chars(L) = SYMBOL_DOMESTIC) OrElse (Not (Char.IsNumber(strBuffer.Chars(L)) Or (strBuffer.Chars(L) = SYMBOL_DASH) Or (strBuffer.Chars(L) = SYMBOL_ERROR) Or (strBuffer.Chars(L) = " ")))) Then
                        intLocalCursorIdx = L
                        Exit For
                    ElseIf (L = 0) Then
                        intLocalCursorIdx = 0
                    End If
                Next

                If (intLocalCursorIdx >= 0) Then
                    strTrackedValue = strBuffer.Substring(intLocalCursorIdx, intLocalEndIdx - intLocalCursorIdx + 1).Trim
                    strBuffer = strBuffer.Substring(0, intLocalCursorIdx)

                    typMicrLine.blnBsbValid = strTrackedValue.Length > 0

                    For L = 0 To strTrackedValue.Length - 1
                        If (Not (Char.IsNumber(strTrackedValue.Chars(L)) Or (strTrackedValue.Chars(L) = SYMBOL_DASH) Or (strTrackedValue.Chars(L) = SYMBOL_DOMESTIC) Or (strTrackedValue.Chars(L) = SYMBOL_BSB) Or (strTrackedValue.Chars(L) = " "))) Then
                            typMicrLine.blnBsbValid = False
                            Exit For
                        End If
                    Next

                    If (typMicrLine.blnBsbValid) Then
                        typMicrLine.strBsbValue = strTrackedValue.Replace(" ", String.Empty).Replace(SYMBOL_DOMESTIC, String.Empty).Replace(SYMBOL_BSB, String.Empty)
                    End If
                End If
            End If
        End If

        ' Auxillary Domestic
        intLocalCursorIdx = -1
        ' Auxiliary domestic stage: needs a trailing digit or space, and scans left to the opening
        ' 'U', which is kept in the field.
        intLocalEndIdx = strBuffer.Length - 1
        If (intLocalEndIdx >= 0) Then
            If ((Char.IsNumber(strBuffer.Chars(intLocalEndIdx))) OrElse (strBuffer.Chars(intLocalEndIdx) = " ")) Then
                ' As in the other stages, a space may stand for an unread digit, so the scan runs on
                ' to the 'U' that opens the cheque number.
                For L = intLocalEndIdx - 1 To 0 Step -1
                    If ((strBuffer.Chars(L) = SYMBOL_DOMESTIC) OrElse (Not (Char.IsNumber(strBuffer.Chars(L)) Or (strBuffer.Chars(L) = SYMBOL_DASH) Or (strBuffer.Chars(L) = SYMBOL_ERROR) Or (strBuffer.Chars(L) = " ")))) Then
                        intLocalCursorIdx = L
                        Exit For
                    ElseIf (L = 0) Then
                        intLocalCursorIdx = 0
                    End If
                Next

                If (intLocalCursorIdx >= 0) Then
                    ' Kept untrimmed so the test below can see trailing padding. A field longer
                    ' than seven characters that ends in seven spaces is rejected and stays in
                    ' strBuffer for the extra stage. CompileMicrLine produces that shape when
                    ' auxiliary domestic is blank, so 'U1234' plus eight spaces ends up as extra
                    ' auxiliary domestic '1234'.
                    strTrackedValue = strBuffer.Substring(intLocalCursorIdx, intLocalEndIdx - intLocalCursorIdx + 1)

                    ' Try to reject extended cheque nos.
                    If ((strTrackedValue.Length <= 7) OrElse (strTrackedValue.Substring(strTrackedValue.Length - 7, 7) <> "       ")) Then
                        strTrackedValue = strTrackedValue.Trim
                        strBuffer = strBuffer.Substring(0, intLocalCursorIdx)

                        typMicrLine.blnAuxDomesticValid = strTrackedValue.Length > 0

                        For L = 0 To strTrackedValue.Length - 1
                            If (Not ((strTrackedValue.Chars(L) = SYMBOL_DOMESTIC) Or Char.IsNumber(strTrackedValue.Chars(L)) Or (strTrackedValue.Chars(L) = SYMBOL_DASH) Or (strTrackedValue.Chars(L) = " "))) Then
                                typMicrLine.blnAuxDomesticValid = False
                                Exit For
                            End If
                        Next

                        If (typMicrLine.blnAuxDomesticValid) Then
                            typMicrLine.strAuxDomesticValue = strTrackedValue.Replace(" ", String.Empty).Replace(SYMBOL_DOMESTIC, String.Empty)
                        End If
                    Else
                        ' A rejected field is not cut from strBuffer, so the extra stage still
                        ' reads it.
                        typMicrLine.blnAuxDomesticValid = False
                    End If
                End If
            End If
        End If

        ' Extra Auxillary Domestic
        If (strBuffer.Length > 0) Then
            strTrackedValue = strBuffer.Trim
            typMicrLine.blnExtraAuxDomesticValid = strTrackedValue.Length > 0

            For L = 0 To strTrackedValue.Length - 1
                If (Not (Char.IsNumber(strTrackedValue.Chars(L)) Or (strTrackedValue.Chars(L) = SYMBOL_DASH) Or (strTrackedValue.Chars(L) = SYMBOL_DOMESTIC) Or (strTrackedValue.Chars(L) = " "))) Then
                    typMicrLine.blnExtraAuxDomesticValid = False
                    Exit For
                End If
            Next

            If (typMicrLine.blnExtraAuxDomesticValid) Then
                typMicrLine.strExtraAuxDomesticValue = strTrackedValue.Replace(" ", String.Empty).Replace(SYMBOL_DOMESTIC, String.Empty)
            End If
        End If

        Return typMicrLine
    End Function

    ''' <summary>
    ''' Holds one decoded value and one valid flag per field. The strings start empty, so a skipped
    ''' stage reads as empty, and decAmountValue is meaningful only when blnAmountValid is True.
    ''' </summary>
    Private Class MicrLine
#Region "Properties"

        Public decAmountValue As Decimal
        Public blnAmountValid As Boolean

        Public strTranValue As String = String.Empty
        Public blnTranValid As Boolean

        Public strAccountValue As String = String.Empty
        Public blnAccountValid As Boolean

        Public strBsbValue As String = String.Empty
        Public blnBsbValid As Boolean

        Public strAuxDomesticValue As String = String.Empty
        Public blnAuxDomesticValid As Boolean

        Public strExtraAuxDomesticValue As String = String.Empty
        Public blnExtraAuxDomesticValid As Boolean

#End Region
    End Class

#End Region
End Class
