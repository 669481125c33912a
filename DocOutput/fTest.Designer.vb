<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fTest
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.MyTextBox1 = New MyTextBox()
        Me.SuspendLayout()
        '
        'MyTextBox1
        '
        Me.MyTextBox1.InputText = Nothing
        Me.MyTextBox1.Location = New System.Drawing.Point(97, 48)
        Me.MyTextBox1.Name = "MyTextBox1"
        Me.MyTextBox1.PermitChars = New Char(-1) {}
        Me.MyTextBox1.Size = New System.Drawing.Size(100, 19)
        Me.MyTextBox1.TabIndex = 0
        '
        'fTest
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 262)
        Me.Controls.Add(Me.MyTextBox1)
        Me.Name = "fTest"
        Me.Text = "fTest"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyTextBox1 As MyTextBox
End Class
