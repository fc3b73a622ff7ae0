Imports System.Text

''' <summary>
''' Edits one AifEntry through a set of text boxes and a document type combo box. It keeps the
''' separate fields and the MICR line text in step in both directions: editing a field rebuilds the
''' MICR text, and editing the MICR text decodes it back into the fields. It also colours invalid
''' fields and raises AifUpdated after each edit that reaches the entry.
''' </summary>
Public Class AifEditor
    ''' <summary>
    ''' Holds the pieces that DecodeMicrLine splits out, each value paired with a flag. A value is
    ''' filled only when its flag is True; otherwise it keeps its default of an empty string or
    ''' zero.
    ''' </summary>
    Private Class MicrLine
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
    End Class

    ''' <summary>
    ''' These characters mark the MICR line's segments. SYMBOL_ERROR is let through by the boundary
    ''' scans in DecodeMicrLine, but it fails the later character checks of the amount, account and
    ''' BSB, so a field containing it comes out invalid.
    ''' </summary>
    Private Const SYMBOL_AMOUNT As Char = "$"c
    Private Const SYMBOL_DASH As Char = "-"c
    Private Const SYMBOL_BSB As Char = "T"c
    Private Const SYMBOL_DOMESTIC As Char = "U"c
    Private Const SYMBOL_ERROR As Char = "?"c

    ''' <summary>
    ''' Raised after a user edit has been written into the entry. It is not raised by the AifEntry
    ''' setter, and not for control writes made while m_blnIgnoreChanges is set.
    ''' </summary>
    Public Event AifUpdated(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' The entry being edited, or Nothing. The change handlers write straight into it whenever
    ''' m_blnIgnoreChanges is False.
    ''' </summary>
    Private m_aeEntry As AifEntry
    ''' <summary>
    ''' Set True around code that writes to the controls, so the change handlers skip their work.
    ''' Without it, writing txtMicr from CompileMicrLine would decode it again, and filling the
    ''' field boxes from a decoded MICR line would recompile it.
    ''' </summary>
    Private m_blnIgnoreChanges As Boolean
    ''' <summary>
    ''' True when the aux domestic, BSB, account or amount box fails the checks in UpdateErrorState.
    ''' </summary>
    Private m_blnErrorState As Boolean = False

    ''' <summary>
    ''' Assigning a different entry loads its values into the controls and unlocks them, while
    ''' Nothing clears and locks them. Assigning the same instance again does nothing, so the
    ''' controls are not refreshed in that case.
    ''' </summary>
    Public Property AifEntry As AifEntry
        Get
            Return m_aeEntry
        End Get
        Set(ByVal value As AifEntry)
            If m_aeEntry IsNot value Then
                m_aeEntry = value

                If m_aeEntry IsNot Nothing Then
                    ' Without the guard, the first box written would fire
                    ' ChequeProperties_TextChanged, which would copy the other, not yet loaded
                    ' boxes into the new entry and overwrite its MicrLine.
                    m_blnIgnoreChanges = True
                    txtExAuxDom.Text = m_aeEntry.ExAuxDom
                    txtAuxDom.Text = m_aeEntry.AuxDom
                    txtBsb.Text = m_aeEntry.BSB
                    txtAccount.Text = m_aeEntry.Account
                    txtTranCode.Text = m_aeEntry.TransactionCode
                    txtAmount.Text = m_aeEntry.Amount
                    txtMicr.Text = m_aeEntry.MicrLine
                    ' Debit maps to index 0 and any other type to index 1, the reverse of the
                    ' mapping in cmbDocumentType_SelectedIndexChanged.
                    cmbDocumentType.SelectedIndex = IIf(m_aeEntry.DocumentType = AifEntry.DocumentTypeEnum.Debit, 0, 1)
                    m_blnIgnoreChanges = False

                    txtExAuxDom.Enabled = True
                    txtAuxDom.Enabled = True
                    txtBsb.Enabled = True
                    txtAccount.Enabled = True
                    txtTranCode.Enabled = True
                    txtAmount.Enabled = True
                    txtMicr.Enabled = True
                    cmbDocumentType.Enabled = True

                    txtExAuxDom.ReadOnly = False
                    txtAuxDom.ReadOnly = False
                    txtBsb.ReadOnly = False
                    txtAccount.ReadOnly = False
                    txtTranCode.ReadOnly = False
                    txtAmount.ReadOnly = False
                    txtMicr.ReadOnly = False

                    ' Colours the boxes for the loaded values at once, so ErrorState is correct
                    ' before any edit.
                    UpdateErrorState()
                Else
                    m_blnIgnoreChanges = True
                    txtExAuxDom.Text = String.Empty
                    txtAuxDom.Text = String.Empty
                    txtBsb.Text = String.Empty
                    txtAccount.Text = String.Empty
                    txtTranCode.Text = String.Empty
                    txtAmount.Text = String.Empty
                    txtMicr.Text = String.Empty
                    ' An index of -1 shows no document type.
                    cmbDocumentType.SelectedIndex = -1
                    m_blnIgnoreChanges = False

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

                    ' With every box empty, the aux domestic, BSB, account and amount checks all
                    ' fail, so ErrorState is True while no entry is set.
                    UpdateErrorState()
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reflects the most recent UpdateErrorState run, which happens on loading an entry and after
    ''' every handled edit.
    ''' </summary>
    Public ReadOnly Property ErrorState As Boolean
        Get
            Return m_blnErrorState
        End Get
    End Property

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region " Event Handlers "

    ''' <summary>
    ''' Handles the five field boxes, but not the amount or the MICR box. Each change copies all
    ''' five into the entry, with dashes stripped from the BSB and account, so typing "062-000"
    ''' stores "062000". It then rebuilds the MICR text from the boxes and marks it repaired.
    ''' </summary>
    Private Sub ChequeProperties_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtBsb.TextChanged, txtExAuxDom.TextChanged, txtAuxDom.TextChanged, txtAccount.TextChanged, txtTranCode.TextChanged
        If m_blnIgnoreChanges = False Then
            m_aeEntry.ExAuxDom = txtExAuxDom.Text.Trim
            m_aeEntry.AuxDom = txtAuxDom.Text.Trim
            m_aeEntry.BSB = txtBsb.Text.Replace("-", "").Trim
            m_aeEntry.Account = txtAccount.Text.Replace("-", "").Trim
            m_aeEntry.TransactionCode = txtTranCode.Text.Trim

            ' Keeps txtMicr_TextChanged from decoding the freshly compiled line straight back into
            ' the boxes the user is typing in.
            m_blnIgnoreChanges = True
            ' CompileMicrLine reads the text boxes, not the entry. The BSB has its dashes stripped
            ' there, but the account box text is used exactly as typed.
            m_aeEntry.MicrLine = CompileMicrLine()
            m_aeEntry.MicrRepaired = True
            txtMicr.Text = m_aeEntry.MicrLine
            m_blnIgnoreChanges = False

            UpdateErrorState()

            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    ''' <summary>
    ''' Stores the parsed amount only if it has at most two decimal places. For example, 12.34 gives
    ''' Int(1234) = 1234 and is kept, but 12.345 gives 1234 against 1234.5 and is dropped. A failed
    ''' parse or an extra decimal leaves the entry's previous amount in place, yet the box is still
    ''' coloured and AifUpdated still fires. The MICR text is not rebuilt, because CompileMicrLine
    ''' has no amount segment.
    ''' </summary>
    Private Sub txtAmount_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount.TextChanged
        If m_blnIgnoreChanges = False Then
            Dim decAmount As Decimal
            ' Passing Nothing as the format provider means the current culture's currency symbol,
            ' separators and decimal point are used.
            If Decimal.TryParse(txtAmount.Text.Trim, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowTrailingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands Or Globalization.NumberStyles.AllowCurrencySymbol, Nothing, decAmount) Then
                If Int(decAmount * 100) = decAmount * 100 Then
                    m_aeEntry.Amount = decAmount
                End If
            End If

            UpdateErrorState()
            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub cmbDocumentType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbDocumentType.SelectedIndexChanged
        If m_blnIgnoreChanges = False Then
            m_blnIgnoreChanges = True
            ' Index 0 maps to Debit and any other index to Credit.
            m_aeEntry.DocumentType = IIf(cmbDocumentType.SelectedIndex = 0, AifEntry.DocumentTypeEnum.Debit, AifEntry.DocumentTypeEnum.Credit)
            m_blnIgnoreChanges = False

            UpdateErrorState()
            RaiseEvent AifUpdated(Me, EventArgs.Empty)
        End If
    End Sub

	''' <summary>
	''' Stores the raw MICR text in the entry and then decodes it. Each of the five text fields is
	''' overwritten with its decoded value, with dashes and spaces removed, or with an empty string
	''' when that segment is invalid or absent. The amount is overwritten only when a valid amount
	''' segment is found; otherwise the previous amount stays in both the box and the entry.
	''' </summary>
	Private Sub txtMicr_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMicr.TextChanged
		If m_blnIgnoreChanges = False Then
			' Update the AIF entry's MICR line.
			m_aeEntry.MicrLine = txtMicr.Text

			' Obtain the individual elements from the MICR line.
			m_blnIgnoreChanges = True
			' The guard stays set until Finally, so filling the field boxes cannot trigger
			' ChequeProperties_TextChanged, which would recompile the MICR text over what the user
			' is typing. Finally clears the guard even when decoding throws.
			Try
				Dim typMicrLine As MicrLine = DecodeMicrLine(txtMicr.Text)
				If typMicrLine.blnExtraAuxDomesticValid Then
					m_aeEntry.ExAuxDom = typMicrLine.strExtraAuxDomesticValue.Replace("-", "").Replace(" ", "")
					txtExAuxDom.Text = typMicrLine.strExtraAuxDomesticValue.Replace("-", "").Replace(" ", "")
				Else
					m_aeEntry.ExAuxDom = String.Empty
					txtExAuxDom.Text = String.Empty
				End If

				If typMicrLine.blnAuxDomesticValid Then
					m_aeEntry.AuxDom = typMicrLine.strAuxDomesticValue.Replace("-", "").Replace(" ", "")
					txtAuxDom.Text = typMicrLine.strAuxDomesticValue.Replace("-", "").Replace(" ", "")
				Else
					m_aeEntry.AuxDom = String.Empty
					txtAuxDom.Text = String.Empty
				End If

				If typMicrLine.blnBsbValid Then
					m_aeEntry.BSB = typMicrLine.strBsbValue.Replace("-", "").Replace(" ", "")
					txtBsb.Text = typMicrLine.strBsbValue.Replace("-", "").Replace(" ", "")
				Else
					m_aeEntry.BSB = String.Empty
					txtBsb.Text = String.Empty
				End If

				If typMicrLine.blnAccountValid Then
					m_aeEntry.Account = typMicrLine.strAccountValue.Replace("-", "").Replace(" ", "")
					txtAccount.Text = typMicrLine.strAccountValue.Replace("-", "").Replace(" ", "")
				Else
					m_aeEntry.Account = String.Empty
					txtAccount.Text = String.Empty
				End If

				If typMicrLine.blnTranValid Then
					m_aeEntry.TransactionCode = typMicrLine.strTranValue.Replace("-", "").Replace(" ", "")
					' The box receives strTranValue as decoded, which DecodeMicrLine has already
					' stripped of spaces.
					txtTranCode.Text = typMicrLine.strTranValue
				Else
					m_aeEntry.TransactionCode = String.Empty
					txtTranCode.Text = String.Empty
				End If

				If typMicrLine.blnAmountValid Then
					' The decoded amount is already in dollars, since the digits are divided by
					' 100, so "$0000001234$" gives 12.34. ToString formats it with the current
					' culture.
					m_aeEntry.Amount = typMicrLine.decAmountValue
					txtAmount.Text = typMicrLine.decAmountValue.ToString
				End If
			Catch ex As Exception
				m_aeEntry.ExAuxDom = String.Empty
				txtExAuxDom.Text = String.Empty

				m_aeEntry.AuxDom = String.Empty
				txtAuxDom.Text = String.Empty

				m_aeEntry.BSB = String.Empty
				txtBsb.Text = String.Empty

				m_aeEntry.Account = String.Empty
				txtAccount.Text = String.Empty

				m_aeEntry.TransactionCode = String.Empty
				txtTranCode.Text = String.Empty
			Finally
				m_blnIgnoreChanges = False
			End Try

			' Update the view.
			UpdateErrorState()
			' Set even when nothing could be decoded.
			m_aeEntry.MicrRepaired = True
			RaiseEvent AifUpdated(Me, EventArgs.Empty)
		End If
	End Sub

#End Region

#Region " Methods "

    ''' <summary>
    ''' Checks the box texts rather than the entry. The flag is reset first, then each check colours
    ''' its own box independently, so several boxes can be red at once. The extra aux domestic and
    ''' transaction code boxes are never flagged.
    ''' </summary>
    Private Sub UpdateErrorState()
        Dim decAmount As Decimal

        m_blnErrorState = False
        If String.IsNullOrWhiteSpace(txtAuxDom.Text.Trim) Then
            m_blnErrorState = True
            SetErrorState(txtAuxDom, True)
        Else
            SetErrorState(txtAuxDom, False)
        End If
        ' Counts only length after dashes and spaces are removed, not whether the characters are
        ' digits. "062-000" becomes "062000", six characters, and passes; "06200" fails.
        If String.IsNullOrWhiteSpace(txtBsb.Text.Trim) OrElse txtBsb.Text.Trim.Replace("-", "").Replace(" ", "").Length <> 6 Then
            m_blnErrorState = True
            SetErrorState(txtBsb, True)
        Else
            SetErrorState(txtBsb, False)
        End If
        If String.IsNullOrWhiteSpace(txtAccount.Text.Trim) Then
            m_blnErrorState = True
            SetErrorState(txtAccount, True)
        Else
            SetErrorState(txtAccount, False)
        End If
        ' The amount must parse, be greater than zero and have at most two decimal places. The
        ' last test is the same Int(x * 100) check used in txtAmount_TextChanged.
        If Decimal.TryParse(txtAmount.Text.Trim, Globalization.NumberStyles.AllowLeadingWhite Or Globalization.NumberStyles.AllowTrailingWhite Or Globalization.NumberStyles.AllowLeadingSign Or Globalization.NumberStyles.AllowTrailingSign Or Globalization.NumberStyles.AllowDecimalPoint Or Globalization.NumberStyles.AllowThousands Or Globalization.NumberStyles.AllowCurrencySymbol, Nothing, decAmount) = False OrElse decAmount <= 0 OrElse Int(decAmount * 100) <> decAmount * 100 Then
            m_blnErrorState = True
            SetErrorState(txtAmount, True)
        Else
            SetErrorState(txtAmount, False)
        End If
    End Sub

    Private Sub SetErrorState(ByVal cControl As Control, ByVal blnState As Boolean)
        If blnState Then
            cControl.BackColor = Color.Red
            cControl.ForeColor = Color.White
        Else
            ' The system Window and WindowText colours restore the normal look of a text box.
            cControl.BackColor = Color.FromKnownColor(KnownColor.Window)
            cControl.ForeColor = Color.FromKnownColor(KnownColor.WindowText)
        End If
    End Sub

    ''' <summary>
    ''' Builds the line from right-aligned fixed-width segments: extra aux domestic (14), aux
    ''' domestic (7), BSB (10), a space, account (10), a space and transaction code (3,
    ''' left-aligned). Outer spaces are trimmed at the end. PadLeft never truncates, so an over-long
    ''' value pushes the later segments right. For example, AuxDom "123", BSB "062000", Account
    ''' "12345678" and TranCode "13" give "U123 U062-000T  12345678U 13".
    ''' </summary>
    Private Function CompileMicrLine() As String
        Dim sbMicrLine As New StringBuilder

        ' Extra Auxilliary Domestic
        If String.IsNullOrWhiteSpace(txtExAuxDom.Text) = False Then
            ' An empty extra aux domestic still takes 14 spaces. DecodeMicrLine relies on the
            ' resulting run of seven or more spaces to tell it apart from aux domestic.
            sbMicrLine.Append((SYMBOL_DOMESTIC & txtExAuxDom.Text).PadLeft(14))
        Else
            sbMicrLine.Append(Space(14))
        End If

        ' Auxilliary Domestic
        If String.IsNullOrWhiteSpace(txtAuxDom.Text) = False Then
            sbMicrLine.Append((SYMBOL_DOMESTIC & txtAuxDom.Text).PadLeft(7))
        Else
            sbMicrLine.Append(Space(7))
        End If

        ' BSB
        Dim strBsb As String = txtBsb.Text.Replace("-", "").Replace(" ", "")
        ' Inserts the dash after the third digit. A BSB of three characters or fewer gets no dash,
        ' and an empty BSB still gives "UT".
        If strBsb.Length > 3 Then
            sbMicrLine.Append((SYMBOL_DOMESTIC & strBsb.Substring(0, 3) & SYMBOL_DASH & strBsb.Substring(3) & SYMBOL_BSB).PadLeft(10))
        Else
            sbMicrLine.Append((SYMBOL_DOMESTIC & strBsb & SYMBOL_BSB).PadLeft(10))
        End If

        sbMicrLine.Append(Space(1))

        ' Account.
        sbMicrLine.Append((txtAccount.Text & SYMBOL_DOMESTIC).PadLeft(10))

        sbMicrLine.Append(Space(1))

        ' Transaction Code.
        If String.IsNullOrWhiteSpace(txtTranCode.Text) = False Then
            sbMicrLine.Append(txtTranCode.Text.PadRight(3))
        Else
            sbMicrLine.Append(Space(3))
        End If

        Return sbMicrLine.ToString.Trim
    End Function

    ''' <summary>
    ''' Peels segments off the right-hand end in a fixed order: amount, transaction code, account,
    ''' BSB, aux domestic and then extra aux domestic. Each stage keeps only the text left of what
    ''' it consumed, so an earlier stage's boundary decides what later stages see. A stage whose end
    ''' character does not match is skipped and its flag stays False.
    ''' </summary>
    Private Function DecodeMicrLine(ByVal strMicrLine As String) As MicrLine
        Dim typMicrLine As New MicrLine

        Dim intIndex, intStart, intEnd As Integer
        Dim strTrimmedMicrLine As String = strMicrLine.Trim
        Dim strPart, strCharacters As String

        ' Parse the amount first, which has this format: "$dddddddd$".
        intStart = -1
        intEnd = strTrimmedMicrLine.Length - 1
        If intEnd >= 0 Then
            ' After the initial Trim the line cannot end in a space, so only a trailing "$" starts
            ' this stage; a line with no amount, such as a compiled one, skips it.
            If strTrimmedMicrLine(intEnd) = SYMBOL_AMOUNT OrElse strTrimmedMicrLine(intEnd) = " "c Then
                For intIndex = intEnd - 1 To 0 Step -1
                    ' And binds tighter than Or, so the scan stops at a "$", or at any character
                    ' that is not a digit, "?" or a space. When it stops at a "$", that "$" is
                    ' included in the segment; any other stop character is excluded.
                    If strTrimmedMicrLine(intIndex) = SYMBOL_AMOUNT Or Not Char.IsNumber(strTrimmedMicrLine(intIndex)) And Not strTrimmedMicrLine(intIndex) = SYMBOL_ERROR And Not strTrimmedMicrLine(intIndex) = " "c Then
                        If strTrimmedMicrLine(intIndex) = SYMBOL_AMOUNT Then
                            intStart = intIndex
                        Else
                            intStart = intIndex + 1
                        End If

                        Exit For
                    ElseIf intIndex = 0 Then
                        intStart = 0
                    End If
                Next intIndex

                If intStart >= 0 Then
                    ' For "... 13 $0000001234$", the segment is "$0000001234$" and the remainder
                    ' ends with "13 ".
                    strPart = strTrimmedMicrLine.Substring(intStart, intEnd - intStart + 1).Trim
                    strTrimmedMicrLine = strTrimmedMicrLine.Substring(0, intStart)

                    typMicrLine.blnAmountValid = strPart.Length > 0
                    ' Only the inner characters are checked, so the delimiters at both ends are
                    ' not tested here.
                    For intIndex = 1 To strPart.Length - 2
                        If Char.IsNumber(strPart(intIndex)) = False Then
                            typMicrLine.blnAmountValid = False
                            Exit For
                        End If
                    Next intIndex

                    If typMicrLine.blnAmountValid Then
                        strPart = strPart.Trim(SYMBOL_AMOUNT)
                        If Decimal.TryParse(strPart, typMicrLine.decAmountValue) Then
                            typMicrLine.decAmountValue /= 100
                            typMicrLine.blnAmountValid = True
                        Else
                            typMicrLine.blnAmountValid = False
                        End If
                    End If
                End If
            End If
        End If

        ' Now parse the tran which is "ddd".
        intStart = -1
        intEnd = strTrimmedMicrLine.Length - 1
        If intEnd >= 0 Then
            ' The scan covers digits and spaces only, so it stops at the "U" closing the account.
            ' For "U123 U062-000T  12345678U 13 " the segment is " 13 ", which is trimmed to "13".
            If Char.IsNumber(strTrimmedMicrLine(intEnd)) OrElse strTrimmedMicrLine(intEnd) = " "c Then
                For intIndex = intEnd To 0 Step -1
                    If Char.IsNumber(strTrimmedMicrLine(intIndex)) = False AndAlso strTrimmedMicrLine(intIndex) <> " "c Then
                        intStart = intIndex + 1
                        Exit For
                    ElseIf intIndex = 0 Then
                        intStart = 0
                    End If
                Next intIndex

                If intStart >= 0 Then
                    strPart = strTrimmedMicrLine.Substring(intStart, intEnd - intStart + 1).Trim
                    strTrimmedMicrLine = strTrimmedMicrLine.Substring(0, intStart)

                    typMicrLine.blnTranValid = strPart.Length > 0
                    For intIndex = 0 To strPart.Length - 1
                        If Char.IsNumber(strPart(intIndex)) = False Then
                            typMicrLine.blnTranValid = False
                            Exit For
                        End If
                    Next intIndex

                    If typMicrLine.blnTranValid Then
                        typMicrLine.strTranValue = strPart.Replace(" ", "")
                    End If
                End If
            End If
        End If

        ' Now parse the account which has this format: "ddddddd-D-D" (the rest) and dashes each have their own meaning.
        intStart = -1
        intEnd = strTrimmedMicrLine.Length - 1
        If intEnd >= 0 Then
            If strTrimmedMicrLine(intEnd) = SYMBOL_DOMESTIC OrElse strTrimmedMicrLine(intEnd) = " "c Then
                ' The scan starts left of the closing "U" and runs over digits, dashes, "?" and
                ' spaces until it meets, for example, the BSB's "T". A remainder of one character
                ' never enters this loop, so intStart stays -1 and the stage is skipped.
                For intIndex = intEnd - 1 To 0 Step -1
                    If Char.IsNumber(strTrimmedMicrLine(intIndex)) = False AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_DASH AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_ERROR AndAlso strTrimmedMicrLine(intIndex) <> " "c Then
                        intStart = intIndex + 1
                        Exit For
                    ElseIf intIndex = 0 Then
                        intStart = 0
                    End If
                Next intIndex

                If intStart >= 0 Then
                    strPart = strTrimmedMicrLine.Substring(intStart, intEnd - intStart + 1).Trim
                    strTrimmedMicrLine = strTrimmedMicrLine.Substring(0, intStart)

                    typMicrLine.blnAccountValid = strPart.Length > 0
                    For intIndex = 0 To strPart.Length - 1
                        If Char.IsNumber(strPart(intIndex)) = False AndAlso strPart(intIndex) <> SYMBOL_DASH AndAlso strPart(intIndex) <> SYMBOL_DOMESTIC AndAlso strPart(intIndex) <> " "c Then
                            typMicrLine.blnAccountValid = False
                            Exit For
                        End If
                    Next intIndex

                    If typMicrLine.blnAccountValid Then
                        ' For "12345678U", removing "U" gives "12345678". Dashes are kept here and
                        ' removed by txtMicr_TextChanged.
                        typMicrLine.strAccountValue = strPart.Replace(" ", "").Replace(SYMBOL_DOMESTIC, "")
                    End If
                End If
            End If
        End If

        ' Now parse the BSB which has this format: "D-D-DDD" (the rest - the 6 last digits in the MICR) and dashes each have their own meaning.
        intStart = -1
        intEnd = strTrimmedMicrLine.Length - 1
        If intEnd >= 0 Then
            If strTrimmedMicrLine(intEnd) = SYMBOL_BSB OrElse strTrimmedMicrLine(intEnd) = " "c Then
                For intIndex = intEnd - 1 To 0 Step -1
                    ' OrElse binds looser than AndAlso, so the scan stops at a "U", or at any
                    ' character that is not a digit, dash, "?" or space. The stop character is
                    ' included, so a leading "U" is kept and later removed, while any other stop
                    ' character makes the segment invalid.
                    If strTrimmedMicrLine(intIndex) = SYMBOL_DOMESTIC OrElse Char.IsNumber(strTrimmedMicrLine(intIndex)) = False AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_DASH AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_ERROR AndAlso strTrimmedMicrLine(intIndex) <> " "c Then
                        intStart = intIndex
                        Exit For
                    ElseIf intIndex = 0 Then
                        intStart = 0
                    End If
                Next intIndex

                If intStart >= 0 Then
                    strPart = strTrimmedMicrLine.Substring(intStart, intEnd - intStart + 1).Trim
                    strTrimmedMicrLine = strTrimmedMicrLine.Substring(0, intStart)

                    typMicrLine.blnBsbValid = strPart.Length > 0
                    For intIndex = 0 To strPart.Length - 1
                        If Char.IsNumber(strPart(intIndex)) = False AndAlso strPart(intIndex) <> SYMBOL_DASH AndAlso strPart(intIndex) <> SYMBOL_DOMESTIC AndAlso strPart(intIndex) <> SYMBOL_BSB AndAlso strPart(intIndex) <> " "c Then
                            typMicrLine.blnBsbValid = False
                            Exit For
                        End If
                    Next intIndex

                    If typMicrLine.blnBsbValid Then
                        ' "U062-000T" gives "062-000" here.
                        typMicrLine.strBsbValue = strPart.Replace(" ", "").Replace(SYMBOL_DOMESTIC, "").Replace(SYMBOL_BSB, "")
                    End If
                End If
            End If
        End If

        ' Now parse the cheque number, which is everything else in the line (usually six digits, but spaces can stand for digits).
        intStart = -1
        intEnd = strTrimmedMicrLine.Length - 1
        If intEnd >= 0 Then
            If Char.IsNumber(strTrimmedMicrLine(intEnd)) OrElse strTrimmedMicrLine(intEnd) = " "c Then
                For intIndex = intEnd - 1 To 0 Step -1
                    If strTrimmedMicrLine(intIndex) = SYMBOL_DOMESTIC OrElse Char.IsNumber(strTrimmedMicrLine(intIndex)) = False AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_DASH AndAlso strTrimmedMicrLine(intIndex) <> SYMBOL_ERROR AndAlso strTrimmedMicrLine(intIndex) <> " "c Then
                        intStart = intIndex
                        Exit For
                    ElseIf intIndex = 0 Then
                        intStart = 0
                    End If
                Next intIndex

                If intStart >= 0 Then
                    strCharacters = strTrimmedMicrLine.Substring(intStart, intEnd - intStart + 1)
                    ' A chunk ending in seven spaces is treated as an empty aux domestic field
                    ' followed by an extra aux domestic value. For example, "U999        " is not
                    ' cut; it is left whole for the final stage, which yields "999".
                    If strCharacters.Length > 7 AndAlso strCharacters.Substring(strCharacters.Length - 7, 7) = "       " Then
                        typMicrLine.blnAuxDomesticValid = False
                    Else
                        strPart = strCharacters.Trim
                        strTrimmedMicrLine = strTrimmedMicrLine.Substring(0, intStart)

                        typMicrLine.blnAuxDomesticValid = strPart.Length > 0
                        For intIndex = 0 To strPart.Length - 1
                            If strPart(intIndex) <> SYMBOL_DOMESTIC AndAlso Char.IsNumber(strPart(intIndex)) = False AndAlso strPart(intIndex) <> SYMBOL_DASH AndAlso strPart(intIndex) <> " "c Then
                                typMicrLine.blnAuxDomesticValid = False
                                Exit For
                            End If
                        Next intIndex

                        If typMicrLine.blnAuxDomesticValid Then
                            ' "U123 " gives "123", leaving an empty remainder, so no extra aux
                            ' domestic is reported.
                            typMicrLine.strAuxDomesticValue = strPart.Replace(" ", "").Replace(SYMBOL_DOMESTIC, "")
                        End If
                    End If
                End If
            End If
        End If

        ' Finally, now parse the Extra Auxilliary Domestic, which is everything else in the line.
        If strTrimmedMicrLine.Length > 0 Then
            ' Everything still left is the extra aux domestic value, made of digits, dashes, "U"
            ' and spaces. "U" and spaces are removed, but dashes are kept.
            strPart = strTrimmedMicrLine.Trim

            typMicrLine.blnExtraAuxDomesticValid = strPart.Length > 0
            For intIndex = 0 To strPart.Length - 1
                If Char.IsNumber(strPart(intIndex)) = False AndAlso strPart(intIndex) <> SYMBOL_DASH AndAlso strPart(intIndex) <> SYMBOL_DOMESTIC AndAlso strPart(intIndex) <> " "c Then
                    typMicrLine.blnExtraAuxDomesticValid = False
                    Exit For
                End If
            Next intIndex

            If typMicrLine.blnExtraAuxDomesticValid Then
                typMicrLine.strExtraAuxDomesticValue = strPart.Replace(" ", "").Replace(SYMBOL_DOMESTIC, "")
            End If
        End If

        Return typMicrLine
    End Function

#End Region
End Class
