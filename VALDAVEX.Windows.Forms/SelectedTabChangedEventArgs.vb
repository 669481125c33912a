''' <summary>
''' Carries the TabStripButton that became selected, fixed at construction.
''' </summary>
Public Class SelectedTabChangedEventArgs
    Inherits EventArgs

    Public ReadOnly SelectedTab As TabStripButton

    Public Sub New(ByVal tab As TabStripButton)
        Me.SelectedTab = tab
    End Sub
End Class
