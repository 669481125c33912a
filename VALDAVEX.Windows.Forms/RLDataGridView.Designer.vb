Partial Class RLDataGridView
  Inherits DataGridView

  Private components As System.ComponentModel.IContainer

  Protected Overrides Overloads Sub Dispose(ByVal disposing As Boolean)
    Try
      RemoveHandler _checkedListBox.ItemCheck, AddressOf ColumnChooserItemCheck
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
        _columnChooser.Dispose() : _checkedListBox.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

#Region " Windows フォーム デザイナで生成されたコード "

    <DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        CType(Me, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RowTemplate
        '
        Me.RowTemplate.Height = 21
        CType(Me, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
