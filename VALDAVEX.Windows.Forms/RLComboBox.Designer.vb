<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RLComboBox
  Inherits System.Windows.Forms.ComboBox

  ''' <summary>
  ''' アプリケーションによって使用されるすべてのリソースを解放します。
  ''' </summary>
  ''' <param name="disposing">マネージ リソースが破棄される場合 true。アンマネージ リソースのみ破棄される場合は false。</param>
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If (disposing AndAlso Not (Me.components Is Nothing)) Then
        Me.components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  Private components As System.ComponentModel.IContainer

  'メモ : 以下のプロシージャは Windows フォーム デザイナで必要です。
  'Windows フォーム デザイナを使用して変更できます。  
  'コード エディタを使って変更しないでください。
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
  End Sub

End Class
