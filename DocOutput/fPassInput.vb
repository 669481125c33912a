''' <summary>
''' パスワード入力ダイアログ。OK で閉じたときの入力が InputPass です。
''' </summary>
Public Class fPassInput

    ''' <summary>入力されたパスワード</summary>
    Public ReadOnly Property InputPass() As String
        Get
            Return txtPass.Text
        End Get
    End Property

End Class
