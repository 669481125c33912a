''' <summary>
''' The tab item that SelectedTabChangedEventArgs carries.
''' </summary>
Public Class TabStripButton
    Inherits ToolStripButton

End Class
