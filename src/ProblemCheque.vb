' Wraps one AifEntry cheque with problem flags and a chosen resolution, and raises PropertyChanged
' so bound views refresh. Check reads the cheque's MICR, account, BSB, AuxDom and amount fields
' into six of the seven flags, then returns HasProblem. It sets each flag through its property
' setter, so every change also raises HasProblem. CauseText and ResolutionText turn the flags and
' the resolution into display strings. Change events from the wrapped cheque are raised again with
' a "Cheque." prefix.
Imports System.ComponentModel

Public Class ProblemCheque
	Implements INotifyPropertyChanged

	Public Event PropertyChanged As PropertyChangedEventHandler Implements INotifyPropertyChanged.PropertyChanged

	''' <summary>
	''' WithEvents means that assigning Cheque detaches the handler from the previous entry and
	''' attaches it to the new one, so only the current cheque's changes are forwarded.
	''' </summary>
	Private WithEvents m_aeCheque As AifEntry
	Private m_pcrResolution As ProblemChequeResolution

	Private m_blnIsMicrRepaired As Boolean
	Private m_blnIsInvalidMicr As Boolean
	Private m_blnIsAccountBlank As Boolean
	Private m_blnIsBsbBlank As Boolean
	Private m_blnIsAuxDomBlank As Boolean
	Private m_blnIsNegative As Boolean
	Private m_blnIsDuplicate As Boolean

	Public Property Cheque As AifEntry
		Get
			Return m_aeCheque
		End Get
		Set
			m_aeCheque = Value
		End Set
	End Property

	Public Property Resolution As ProblemChequeResolution
		Get
			Return m_pcrResolution
		End Get
		Set
			' Comparing first means that assigning the same resolution again raises no events;
			' ResolutionText is raised too because it is derived from this field.
			If Not Object.Equals(m_pcrResolution, Value) Then
				m_pcrResolution = Value
				OnPropertyChanged("Resolution")
				OnPropertyChanged("ResolutionText")
			End If
		End Set
	End Property

#Region "Cause Properties"
	Public Property IsMicrRepaired As Boolean
		Get
			Return m_blnIsMicrRepaired
		End Get
		Set
			' All seven flag setters follow this pattern: only a real change raises the flag's own
			' name plus HasProblem, because HasProblem is computed from the flags.
			If Not Object.Equals(m_blnIsMicrRepaired, Value) Then
				m_blnIsMicrRepaired = Value
				OnPropertyChanged("IsMicrRepaired")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsInvalidMicr As Boolean
		Get
			Return m_blnIsInvalidMicr
		End Get
		Set
			If Not Object.Equals(m_blnIsInvalidMicr, Value) Then
				m_blnIsInvalidMicr = Value
				OnPropertyChanged("IsInvalidMicr")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsAccountBlank As Boolean
		Get
			Return m_blnIsAccountBlank
		End Get
		Set
			If Not Object.Equals(m_blnIsAccountBlank, Value) Then
				m_blnIsAccountBlank = Value
				OnPropertyChanged("IsAccountBlank")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsBsbBlank As Boolean
		Get
			Return m_blnIsBsbBlank
		End Get
		Set
			If Not Object.Equals(m_blnIsBsbBlank, Value) Then
				m_blnIsBsbBlank = Value
				OnPropertyChanged("IsBsbBlank")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsAuxDomBlank As Boolean
		Get
			Return m_blnIsAuxDomBlank
		End Get
		Set
			If Not Object.Equals(m_blnIsAuxDomBlank, Value) Then
				m_blnIsAuxDomBlank = Value
				OnPropertyChanged("IsAuxDomBlank")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsNegative As Boolean
		Get
			Return m_blnIsNegative
		End Get
		Set
			If Not Object.Equals(m_blnIsNegative, Value) Then
				m_blnIsNegative = Value
				OnPropertyChanged("IsNegative")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property
	Public Property IsDuplicate As Boolean
		Get
			Return m_blnIsDuplicate
		End Get
		Set
			If Not Object.Equals(m_blnIsDuplicate, Value) Then
				m_blnIsDuplicate = Value
				OnPropertyChanged("IsDuplicate")
				OnPropertyChanged("HasProblem")
			End If
		End Set
	End Property

	''' <summary>
	''' True when any one of the seven flags is set.
	''' </summary>
	Public ReadOnly Property HasProblem As Boolean
		Get
			Return m_blnIsMicrRepaired _
			 OrElse m_blnIsInvalidMicr _
			 OrElse m_blnIsAccountBlank _
			 OrElse m_blnIsBsbBlank _
			 OrElse m_blnIsAuxDomBlank _
			 OrElse m_blnIsNegative _
			 OrElse m_blnIsDuplicate
		End Get
	End Property
	''' <summary>
	''' Narrower than HasProblem because MicrRepaired and Duplicate do not count. For example, a
	''' cheque flagged only as a duplicate has HasProblem True but HasDataProblem False.
	''' </summary>
	Public ReadOnly Property HasDataProblem As Boolean
		Get
			Return m_blnIsInvalidMicr _
			 OrElse m_blnIsAccountBlank _
			 OrElse m_blnIsBsbBlank _
			 OrElse m_blnIsAuxDomBlank _
			 OrElse m_blnIsNegative
		End Get
	End Property
#End Region

#Region "Text Representations"
	Public ReadOnly Property CauseText As String
		Get
			' Labels are collected in fixed flag order. For example, a blank BSB plus a negative
			' amount gives "BSB blank, Amount negative", and no flags gives "None".
			Dim lstWarnings As New List(Of String)
			If m_blnIsMicrRepaired Then lstWarnings.Add("MICR repaired")
			If m_blnIsInvalidMicr Then lstWarnings.Add("Bad MICR")
			If m_blnIsAccountBlank Then lstWarnings.Add("Account blank")
			If m_blnIsBsbBlank Then lstWarnings.Add("BSB blank")
			If m_blnIsAuxDomBlank Then lstWarnings.Add("Cheque num blank")
			If m_blnIsNegative Then lstWarnings.Add("Amount negative")
			If m_blnIsDuplicate Then lstWarnings.Add("Duplicate")

			If lstWarnings.Count > 0 Then
				Return String.Join(", ", lstWarnings)
			Else
				Return "None"
			End If
		End Get
	End Property
	Public ReadOnly Property ResolutionText As String
		Get
			Select Case m_pcrResolution
				Case ProblemChequeResolution.Undecided
					Return "No resolution."
				Case ProblemChequeResolution.Include
					Return "Include in aggregation."
				Case ProblemChequeResolution.Exclude
					Return "Discard cheque."
				' Covers any enum value outside the three named cases.
				Case Else
					Return "Unknown resolution."
			End Select
		End Get
	End Property
#End Region

	Public Sub New(ByVal aeCheque As AifEntry)
		Me.Cheque = aeCheque
	End Sub

	''' <summary>
	''' Check does not touch IsDuplicate, so whatever value that flag already holds still counts
	''' toward the returned HasProblem.
	''' </summary>
	Public Function Check() As Boolean
		' Fill problem flags
		Me.IsMicrRepaired = m_aeCheque.MicrRepaired
		' A MICR line that is null, empty or whitespace, or that contains "?", marks the cheque
		' invalid; OrElse keeps Contains from being called on Nothing.
		Me.IsInvalidMicr = String.IsNullOrWhiteSpace(m_aeCheque.MicrLine) OrElse m_aeCheque.MicrLine.Contains("?")
		Me.IsAccountBlank = String.IsNullOrWhiteSpace(m_aeCheque.Account)
		Me.IsBsbBlank = String.IsNullOrWhiteSpace(m_aeCheque.BSB)
		Me.IsAuxDomBlank = String.IsNullOrWhiteSpace(m_aeCheque.AuxDom)
		' Zero counts too, so an amount of 0 sets IsNegative.
		Me.IsNegative = m_aeCheque.Amount <= 0

		Return Me.HasProblem
	End Function

	''' <summary>
	''' A change to the entry's Amount, for example, is raised again as "Cheque.Amount".
	''' </summary>
	Private Sub m_aeCheque_PropertyChanged(sender As Object, e As PropertyChangedEventArgs) Handles m_aeCheque.PropertyChanged
		OnPropertyChanged("Cheque." & e.PropertyName)
	End Sub

	Private Sub OnPropertyChanged(ByVal strPropertyName As String)
		RaiseEvent PropertyChanged(Me, New PropertyChangedEventArgs(strPropertyName))
	End Sub

End Class
