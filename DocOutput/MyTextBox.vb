''' <summary>
'''このテキストボックスは拡張クラスを作る再利用の例
''' </summary>
Public Class MyTextBox
    Inherits TextBox
#Region "プロパティ"
    Public Property PermitChars As Char()
    Public Property InputText As String
#End Region
#Region "コンストラクタ"
    ''' <summary>
    '''コンストラクタ
    ''' </summary>
    Sub New()
        'フォームのデザイナでサポートされていることがあるため必要です。
        Me.InitializeComponent()
        'デザイナでInitializeComponent()命令の後インスタンスの初期化コードを記述します。
        Me.PermitChars = New Char() {}
    End Sub
#End Region
#Region "オーバーライド"
    ''' <summary>
    '''ウィンドウメッセージを処理するためにオーバーライドします
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' Only WM_CHAR and WM_PASTE are filtered; other messages go straight to the base handler.
        Select Case m.Msg
            Case &H102 'WM_CHAR
                Dim e As New KeyPressEventArgs(ChrW(m.WParam.ToInt32()))
                Me.OnChar(e)
                ' Returning without calling the base handler drops the character.
                If e.Handled Then
                    Return
                End If
                Exit Select
            Case &H302 'WM_PASTE
                ' Paste is filtered only when permits are set; with an empty list, typing rejects
                ' all printable characters but pasting is left unfiltered.
                If PermitChars IsNot Nothing AndAlso PermitChars.Length > 0 Then
                    OnPaste(New EventArgs)
                    Return
                End If
                Exit Select
        End Select
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    '''キーが押されたときに発生します
    ''' </summary>
    Protected Overridable Sub OnChar(e As KeyPressEventArgs)
        ' Control characters such as backspace always pass.
        If Char.IsControl(e.KeyChar) Then
        ElseIf Not HasPermitChars(e.KeyChar, Me.PermitChars, Me.Text) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    '''貼り付けられたときに発生します
    ''' </summary>
    Protected Overridable Sub OnPaste(e As EventArgs)
        Dim stPasteString As String = TryCast(Windows.Forms.Clipboard.GetDataObject().GetData(DataFormats.Text), String)
        If stPasteString IsNot Nothing Then
            ' Keeps at most one point: pasting "1.2.3" with digits and "." permitted and no point
            ' in the box gives "1.23".
            Me.SelectedText = MyTextBox.GetPermitedString(stPasteString, Me.PermitChars, Me.Text)
        End If
    End Sub
#End Region
    ''' <summary>
    '''shared関数
    ''' </summary>
    Private Shared Function HasPermitChars(chTarget As Char, chPermits As Char(), strInputText As String) As Boolean
        Dim blnResult As Boolean = False
        For Each chPermit As Char In chPermits
            If chTarget = chPermit Then
                If chTarget = "."c Then
                    ' The one-point rule reads the text already in the box; Nothing counts as no
                    ' point.
                    If InStr(strInputText, ".") = 0 Then
                        Return True
                    End If
                Else
                    Return True
                End If
            End If
        Next
        Return blnResult
    End Function
    ''' <summary>
    '''shared関数
    ''' </summary>
    Private Shared Function GetPermitedString(stTarget As String, chPermits As Char(), strInputText As String) As String
        Dim strOutString As String = String.Empty
        For Each chTarget As Char In stTarget
            If MyTextBox.HasPermitChars(chTarget, chPermits, strInputText) Then
                If chTarget = "."c Then
                    If InStr(strOutString, ".") = 0 Then
                        strOutString += chTarget
                    End If
                Else
                    strOutString += chTarget
                End If
            End If
        Next
        Return strOutString
    End Function
End Class
