''' <summary>
''' Utility form for handling problem cheques.
''' </summary>
Public Class frmHandleProblemCheques


  ''' <summary>
  ''' Container for storing resolution status of controls on
  ''' this form.
  ''' </summary>
  Private Class ValidationState

    ''' <summary>
    ''' These are fixed at construction, so a new instance must be built whenever the cheque's flags
    ''' may have changed, as both handlers do.
    ''' </summary>
    Private _EnableUndecided As Boolean
    Private _EnableInclude As Boolean
    Private _EnableExclude As Boolean

#Region " Constructors "

    ''' <summary>
    ''' Set the validation states according to the supplied problem cheque.
    ''' </summary>
    Public Sub New(ByVal pcProblemCheque As ProblemCheque)

      ' The checks run in order and the first match wins, so a cheque with any data problem can
      ' only be discarded, even when it is also a duplicate or MICR repaired.
      If (pcProblemCheque.IsInvalidMicr) Then
        _EnableUndecided = False
        _EnableInclude = False
        _EnableExclude = True
        Return
      End If

      If (pcProblemCheque.IsAccountBlank) Then
        _EnableUndecided = False
        _EnableInclude = False
        _EnableExclude = True
        Return
      End If

      If (pcProblemCheque.IsBsbBlank) Then
        _EnableUndecided = False
        _EnableInclude = False
        _EnableExclude = True
        Return
      End If

      If (pcProblemCheque.IsAuxDomBlank) Then
        _EnableUndecided = False
        _EnableInclude = False
        _EnableExclude = True
        Return
      End If

      If (pcProblemCheque.IsNegative) Then
        _EnableUndecided = False
        _EnableInclude = False
        _EnableExclude = True
        Return
      End If

      ' Duplicates carry no data problem by this point, so either include or discard is allowed.
      If (pcProblemCheque.IsDuplicate) Then
        _EnableUndecided = False
        _EnableInclude = True
        _EnableExclude = True
        Return
      End If

      ' MICR repaired cheque may be include or exclude.
      If (pcProblemCheque.IsMicrRepaired) Then
        _EnableUndecided = False
        _EnableInclude = True
        _EnableExclude = True
        Return
      End If

      ' Check to see if we have a non-problem cheque
      ' i.e. result of MICR editing
      _EnableUndecided = False
      ' A cheque with none of the flags above gets the same choices as a duplicate or MICR
      ' repaired cheque.
      _EnableInclude = True
      _EnableExclude = True

    End Sub

#End Region

#Region " Accessor Methods "

    ''' <summary>
    ''' Every branch of the constructor sets this to False, so a cheque can never be returned to
    ''' Undecided through the radio buttons once it has a resolution.
    ''' </summary>
    Public ReadOnly Property EnableUndecided() As Boolean
      Get
        Return _EnableUndecided
      End Get
    End Property

    Public ReadOnly Property EnableInclude() As Boolean
      Get
        Return _EnableInclude
      End Get
    End Property

    Public ReadOnly Property EnableExclude() As Boolean
      Get
        Return _EnableExclude
      End Get
    End Property

#End Region

  End Class

#Region " Instance Variables "

  ' List of cheque entries.
  Private m_lstEntries As List(Of ProblemCheque) = New List(Of ProblemCheque)()

  ' The currently selected problem cheque.
  Private WithEvents m_pcCurrentProblemCheque As ProblemCheque

  ' A boolean used to prevent event loops.
  Private m_blnIgnoreEvents As Boolean

#End Region

#Region " Accessor Methods "

  ''' <summary>
  ''' Redefine depending on problem type.
  ''' </summary>
  Public Property ProblemEntries() As List(Of ProblemCheque)
    Get
      ' This returns the same list, so resolutions chosen here are visible to the caller through
      ' these objects.
      Return m_lstEntries
    End Get
    Set(ByVal value As List(Of ProblemCheque))

      ' Holds the list of problem cheques.
      m_lstEntries = value

      ' Clear the listview.
      Me.pclvCheques.Items.Clear()

      ' Iterate through the list of entries, adding each entry
      ' as an item in the problem cheque listview.
      For Each pcEntry As ProblemCheque In m_lstEntries

        ' Set the resolution to include for all entries that do not have a data
        ' problem and are not a duplicate and are micr repaired.
        If (Not pcEntry.HasDataProblem AndAlso Not pcEntry.IsDuplicate AndAlso pcEntry.IsMicrRepaired) Then
          ' Only clean MICR repaired cheques are pre-resolved to Include. Every other entry keeps
          ' whatever resolution it arrived with, and if that is Undecided, Accept stays disabled.
          pcEntry.Resolution = ProblemChequeResolution.Include
        End If

        ' Add new listview item, containing the entry object.
        Me.pclvCheques.Items.Add(New ProblemChequeListViewItem(pcEntry))
      Next

      ' With an empty list the loop finds no Undecided entry, so Accept starts enabled.
      Me.UpdateEnableState()
    End Set
  End Property

#End Region

#Region " Event Handlers "

  ''' <summary>
  ''' Handles the event of a property exchange on the current problem
  ''' cheque object,
  ''' </summary>
  Private Sub m_pcCurrentProblemCheque_PropertyChanged(ByVal sender As Object, ByVal e As System.ComponentModel.PropertyChangedEventArgs) Handles m_pcCurrentProblemCheque.PropertyChanged

    ' Keep code below from potentially activating an event loop.
    If (m_pcCurrentProblemCheque Is Nothing) Then Return

    ' Calculate the validation state for this entry.
    Dim vsState As ValidationState = New ValidationState(m_pcCurrentProblemCheque)

    ' Prevent event bombardment.
    m_blnIgnoreEvents = True

    ' Update the controls to reflect the resolution of the current problem entry.
    Me.rbResolutionNone.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Undecided)
    ' Setting Checked raises CheckedChanged. The flag set above makes those handlers return, so
    ' refreshing the display never writes a resolution back to the cheque.
    Me.rbResolutionExclude.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Exclude)
    Me.rbResolutionInclude.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Include)

    ' Set the enable state for each resolution option.
    Me.rbResolutionNone.Enabled = vsState.EnableUndecided
    ' Enabled is applied after Checked. A resolution that the cheque's flags no longer allow stays
    ' checked but cannot be chosen again.
    Me.rbResolutionExclude.Enabled = vsState.EnableExclude
    Me.rbResolutionInclude.Enabled = vsState.EnableInclude

    ' Release event suppression.
    m_blnIgnoreEvents = False

  End Sub

  ''' <summary>
  ''' As the user selects a problem entry from the list,
  ''' load domain object information into the controls.
  ''' </summary>
  Private Sub pclvCheques_ItemSelected(ByVal sender As Object, _
                                       ByVal e As ProblemChequeListView.ProblemChequeListViewItemSelectedEventArgs) Handles pclvCheques.ItemSelected

    ' Use a member variable to store the currently selected problem
    ' cheque (items are transient).
    m_pcCurrentProblemCheque = e.Item.Entry

    ' Prevent value changes from Queuing events.
    m_blnIgnoreEvents = True

    ' Clearing the selection empties and disables every control, so no resolution can be written
    ' to a stale cheque.
    If (Not Me.m_pcCurrentProblemCheque Is Nothing) Then

      ' Calculate the entry state.
      Dim vsState As ValidationState = New ValidationState(m_pcCurrentProblemCheque)

      ' Assign the new problem cheque.
      Me.cvCheque.ProblemCheque = Me.m_pcCurrentProblemCheque

      ' Update the label describing the nature of the error.
      Me.lblProblem.Text = Me.m_pcCurrentProblemCheque.CauseText

      ' Update controls to reflect valid resolutions
      Me.rbResolutionNone.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Undecided)
      ' The current cheque is already the new one here. Without the flag, each Checked change
      ' would run the CheckedChanged handlers against it mid-update.
      Me.rbResolutionExclude.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Exclude)
      Me.rbResolutionInclude.Checked = (Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Include)

      ' Set the enable state for each resolution option.
      Me.rbResolutionNone.Enabled = vsState.EnableUndecided
      Me.rbResolutionExclude.Enabled = vsState.EnableExclude
      Me.rbResolutionInclude.Enabled = vsState.EnableInclude

    Else
      ' Empty the controls.
      Me.cvCheque.ProblemCheque = Nothing
      Me.lblProblem.Text = String.Empty

      ' Update controls to reflect valid resolutions
      Me.rbResolutionNone.Checked = False
      Me.rbResolutionExclude.Checked = False
      Me.rbResolutionInclude.Checked = False

      ' Set the enable state for each resolution option.
      Me.rbResolutionNone.Enabled = False
      Me.rbResolutionExclude.Enabled = False
      Me.rbResolutionInclude.Enabled = False

    End If

    ' Release event suppression.
    m_blnIgnoreEvents = False

  End Sub

  ''' <summary>
  ''' Update the control assigned domain object resolution.
  ''' </summary>
  Private Sub rbResolutionNone_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbResolutionNone.CheckedChanged

    ' Guard against recursion.
    If (Me.m_blnIgnoreEvents) Then Return

    ' Guard against empty current object.
    If (Me.m_pcCurrentProblemCheque Is Nothing) Then Return

    ' Change the property value to match the control state.
    If (Me.rbResolutionNone.Checked) Then
      ' CheckedChanged fires for both the button losing its check and the one gaining it. Only the
      ' checked one writes, giving one write per choice.
      Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Undecided
    End If

  End Sub

  ''' <summary>
  ''' Update the control assigned domain object resolution.
  ''' </summary>
  Private Sub rbResolutionInclude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbResolutionInclude.CheckedChanged

    ' Guard against recursion.
    If (Me.m_blnIgnoreEvents) Then Return

    ' Guard against empty current object.
    If (Me.m_pcCurrentProblemCheque Is Nothing) Then Return

    ' Change the property value to match the control state.
    If (Me.rbResolutionInclude.Checked) Then
      ' Writing Resolution raises PropertyChanged on the cheque, which refreshes the radio buttons
      ' under the ignore flag.
      Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Include
    End If

  End Sub

  ''' <summary>
  ''' Update the control assigned domain object resolution.
  ''' </summary>
  Private Sub rbResolutionExclude_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbResolutionExclude.CheckedChanged

    ' Guard against recursion.
    If (Me.m_blnIgnoreEvents) Then Return

    ' Guard against empty current object.
    If (Me.m_pcCurrentProblemCheque Is Nothing) Then Return

    ' Change the property value to match the control state.
    If (Me.rbResolutionExclude.Checked) Then
      ' Writing Resolution raises PropertyChanged on the cheque, which refreshes the radio buttons
      ' under the ignore flag.
      Me.m_pcCurrentProblemCheque.Resolution = ProblemChequeResolution.Exclude
    End If

  End Sub

  ''' <summary>
  ''' Update the enable state of the action button
  ''' according to whether all problem entries have
  ''' been resolved.
  ''' </summary>
  Private Sub pclvCheques_ItemUpdated(ByVal sender As Object, _
                                      ByVal e As ProblemChequeListView.ProblemChequeListViewItemUpdatedEventArgs) Handles pclvCheques.ItemUpdated
    ' Update the enable state of the action button.
    Me.UpdateEnableState()

  End Sub

  ''' <summary>
  ''' Refreshes the listview when a cheque has been updated.
  ''' </summary>
  Private Sub aeEditor_AifUpdated(ByVal sender As Object, ByVal e As System.EventArgs)

    ' Refresh the entire listview.
    pclvCheques.Invalidate()

  End Sub

#End Region

#Region " Private helper methods "

  ''' <summary>
  ''' Update the enable state of the action button depending
  ''' on whether all entries have been processed.
  ''' </summary>
  Private Sub UpdateEnableState()
    ' Enable state in default true
    Dim isEnabled As Boolean = True

    ' Iterate through entries and if state is undecided,
    ' disable the button.
    For Each pclviEntryItem As ProblemChequeListViewItem In Me.pclvCheques.Items
      ' This scans the listview items rather than m_lstEntries. The two only match while the items
      ' are built from the list by the setter.
      If (pclviEntryItem.Entry.Resolution = ProblemChequeResolution.Undecided) Then
        isEnabled = False
        Exit For
      End If
    Next
    ' Update button.
    Me.butAccept.Enabled = isEnabled
  End Sub

#End Region

End Class
