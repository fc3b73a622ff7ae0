''' <summary>
''' Choices for handling a problem cheque: undecided, exclude or include.
''' </summary>
Public Enum ProblemChequeResolution As Integer
    Undecided
    Exclude
    Include
End Enum
