Imports System.ComponentModel

''' <summary>
''' One row of ProblemChequeListView. The thumbnail is made by AifListViewItem from the problem
''' cheque's own cheque; this item adds the ProblemCheque and reports its changes.
''' </summary>
Public Class ProblemChequeListViewItem
    Inherits AifListViewItem

    Private WithEvents m_pcEntry As ProblemCheque

    ''' <summary>
    ''' Raised when the problem cheque reports a change, for example a new resolution or an edited
    ''' field.
    ''' </summary>
    Friend Event EntryChanged(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub New(ByVal pcEntry As ProblemCheque)
        MyBase.New(pcEntry.Cheque)
        m_pcEntry = pcEntry
    End Sub

    Public Shadows ReadOnly Property Entry As ProblemCheque
        Get
            Return m_pcEntry
        End Get
    End Property

    Private Sub m_pcEntry_PropertyChanged(ByVal sender As Object, ByVal e As PropertyChangedEventArgs) Handles m_pcEntry.PropertyChanged
        RaiseEvent EntryChanged(Me, EventArgs.Empty)
    End Sub
End Class
