' A TextBox that limits typed, pasted and focus-time text to a character set chosen by
' AvailableType or DefineChars, always minus DeniedChars, and reformats the text when focus
' leaves. Setting AvailableType fills the shared _permitedChars set, together with IME mode,
' alignment and LeaveFormat, and OnChar, OnPaste and OnEnter all read that set. WndProc sends each
' WM_CHAR to OnChar and every WM_PASTE to OnPaste before the base TextBox sees them, and drops the
' message once it is handled. GetPermitedString filters whole strings on paste and on entering the
' control, while OnLeave parses the text and writes it back in LeaveFormat.
Imports System.ComponentModel
Imports System.Runtime.InteropServices

Public Class RLTextBox
    Inherits System.Windows.Forms.TextBox

#Region " APIの定義 "
    Protected Const GW_CHILD As Integer = &H5
    Protected Const EM_SETREADONLY As Integer = &HCF
    Protected Const EM_EMPTYUNDOBUFFER As Integer = &HCD
    Protected Declare Auto Function SendMessage Lib "user32.dll" (ByVal hWnd As IntPtr, _
                                                                        ByVal msg As Integer, _
                                                                        ByVal wParam As Integer, _
                                                                        ByVal lParam As Integer) As Integer

    Protected Declare Auto Function GetWindow Lib "user32.dll" (ByVal hWnd As IntPtr, _
                                                               ByVal wCmd As Integer) As IntPtr
#End Region

#Region " コンストラクタ "
    Public Sub New()
        InitializeComponent()
        ' The menu present while ReadOnly is off is kept, and ReadOnly = False restores it.
        Me._contextMenu = Me.ContextMenu
    End Sub
#End Region

#Region "   定数の定義   "
    ''' <summary>
    ''' In the AvailableType setter each member picks an IME mode, alignment, LeaveFormat and
    ''' permitted character set; UserDefine takes its set from DefineChars, and None applies no
    ''' permit filter.
    ''' </summary>
    Public Enum EnumAvailableType
        None
        Number
        UInt
        Int
        UValue
        Value
        HalfKana
        HalfRoma
        HalfChar
        FullChar
        [Date]
        UserDefine
    End Enum
#End Region

#Region "   メンバ変数の定義   "
    ''' <summary>
    ''' Characters allowed in typed, pasted and entered text; an empty string turns the permit check
    ''' off in both OnChar and GetPermitedString. Only the AvailableType and DefineChars setters
    ''' write it.
    ''' </summary>
    Protected _permitedChars As String = String.Empty
    Protected _contextMenu As ContextMenu = Nothing
    Protected _availableType As EnumAvailableType = EnumAvailableType.None
#End Region

#Region " Propertyの定義 "
    <Category("入力補助"), _
     Description("コントロールの入力タイプを取得または設定します。"), _
     DefaultValue(GetType(EnumAvailableType), "None")> _
    Public Property AvailableType() As EnumAvailableType

        Get
            Return Me._availableType
        End Get

        Set(ByVal Value As EnumAvailableType)

            ' The setter works in a fixed order: IME mode, alignment, LeaveFormat, DefineChars,
            ' permitted set, then the stored type. LeaveFormat is overwritten here, so a custom
            ' LeaveFormat has to be set after AvailableType.
            Select Case Value
                Case EnumAvailableType.None, EnumAvailableType.UserDefine
                    Me.ImeMode = ImeMode.NoControl
                Case EnumAvailableType.HalfKana
                    Me.ImeMode = ImeMode.KatakanaHalf
                Case EnumAvailableType.HalfChar
                    Me.ImeMode = ImeMode.Off
                Case EnumAvailableType.FullChar
                    Me.ImeMode = ImeMode.Hiragana
                Case Else
                    'EnumAvailableType.Number
                    'EnumAvailableType.UInt
                    'EnumAvailableType.Int
                    'EnumAvailableType.UValue
                    'EnumAvailableType.Value
                    'EnumAvailableType.HalfRoma
                    'EnumAvailableType.Date
                    Me.ImeMode = ImeMode.Disable
            End Select

            Select Case Value
                Case EnumAvailableType.Number, EnumAvailableType.UInt, _
                     EnumAvailableType.Int, EnumAvailableType.UValue, _
                     EnumAvailableType.Value, EnumAvailableType.Date
                    Me.TextAlign = HorizontalAlignment.Right
                Case Else
                    '必ず文字列として認識されるので
                    Me.TextAlign = HorizontalAlignment.Left
            End Select

            ' Example: UInt turns a typed 1234567 into 1,234,567 on leaving, and Value turns 12.5
            ' into 12.50. Number gets no format, so OnLeave leaves its text untouched.
            Select Case Value
                Case EnumAvailableType.UInt, EnumAvailableType.Int
                    Me.LeaveFormat = "#,##0"
                Case EnumAvailableType.UValue, EnumAvailableType.Value
                    Me.LeaveFormat = "#,##0.00"
                Case EnumAvailableType.Date
                    Me.LeaveFormat = "yyyy/MM/dd"
                Case Else
                    Me.LeaveFormat = String.Empty
            End Select

            ' This runs while _availableType still holds the old type, so leaving UserDefine also
            ' clears _permitedChars through the DefineChars setter before the Select below sets it
            ' again.
            If Value <> EnumAvailableType.UserDefine Then
                Me.DefineChars = String.Empty
            End If

            Select Case Value
                Case EnumAvailableType.Number
                    Me._permitedChars = "0123456789"
                Case EnumAvailableType.UInt
                    Me._permitedChars = "0123456789"
                Case EnumAvailableType.Int
                    Me._permitedChars = "0123456789+-"
                Case EnumAvailableType.UValue
                    Me._permitedChars = "0123456789."
                Case EnumAvailableType.Value
                    Me._permitedChars = "0123456789.+-"
                Case EnumAvailableType.HalfKana
                    Dim sb As String = String.Empty
                    ' Chr and Asc go through the system ANSI code page, so the set built from
                    ' codes 32 to 255 depends on it. Digits and Latin letters pass none of the
                    ' tests and are not in the set.
                    For i As Integer = 32 To 255
                        If (i >= Asc("ｱ"c) AndAlso i <= Asc("ﾝ"c)) Then
                            sb &= Chr(i).ToString
                        ElseIf Char.IsSymbol(Chr(i)) _
                            OrElse Char.IsPunctuation(Chr(i)) _
                            OrElse Char.IsSeparator(Chr(i)) _
                            OrElse Char.IsWhiteSpace(Chr(i)) Then
                            sb &= Chr(i).ToString
                        End If
                    Next
                    Me._permitedChars = sb
                Case EnumAvailableType.HalfRoma
                    Dim sb As String = String.Empty
                    ' Besides ASCII letters, only symbol, punctuation, separator and white-space
                    ' characters are kept; digits pass none of these tests and cannot be typed
                    ' under HalfRoma.
                    For i As Integer = 32 To 255
                        If (i >= Asc("A"c) AndAlso i <= Asc("Z"c)) Then
                            sb &= ChrW(i).ToString
                        ElseIf (i >= Asc("a"c) AndAlso i <= Asc("z"c)) Then
                            sb &= Chr(i).ToString
                        ElseIf Char.IsSymbol(Chr(i)) _
                            OrElse Char.IsPunctuation(Chr(i)) _
                            OrElse Char.IsSeparator(Chr(i)) _
                            OrElse Char.IsWhiteSpace(Chr(i)) Then
                            sb &= Chr(i).ToString
                        End If
                    Next
                    Me._permitedChars = sb
                Case EnumAvailableType.Date
                    Me._permitedChars = "0123456789/"
                ' The permitted set copies DefineChars at this moment, and DefineChars set
                ' later under UserDefine is copied too, so the two can be set in either order.
                ' An empty DefineChars means no permit filter.
                Case EnumAvailableType.UserDefine
                    Me._permitedChars = Me.DefineChars
                Case Else
                    Me._permitedChars = String.Empty
            End Select
            Me._availableType = Value
        End Set
    End Property

    Protected _defineChars As String = String.Empty
    <DefaultValue(""), _
     Description("ユーザ定義の入力許可文字を取得または設定します。" & _
                 "AvailableType が UserDefine に設定されている場合のみ有効です。"), _
     Category("入力補助")> _
    Public Property DefineChars() As String

        Get
            Return Me._defineChars
        End Get

        Set(ByVal Value As String)
            Me._defineChars = Value
            ' Under any other type the value is only stored; it takes effect once AvailableType
            ' becomes UserDefine.
            If Me._availableType = EnumAvailableType.UserDefine Then Me._permitedChars = Value
        End Set
    End Property

    ''' <summary>
    ''' This set is checked in OnChar before the permitted set and stripped in GetPermitedString
    ''' after it, so a character in both is always refused. Example: UserDefine with DefineChars
    ''' "ab;" still rejects the semicolon.
    ''' </summary>
    Protected _deniedChars As String = ";"
    <Description("常に禁止する入力文字を取得または設定します。"), _
     DefaultValue(";"), _
     Category("入力補助")> _
    Public Property DeniedChars() As String

        Get
            Return Me._deniedChars
        End Get

        Set(ByVal Value As String)
            Me._deniedChars = Value
        End Set
    End Property

    ''' <summary>
    ''' Only OnLeave reads this, and only for the numeric types and Date; an empty value skips
    ''' reformatting.
    ''' </summary>
    Protected _leaveFormat As String = String.Empty
    <DefaultValue(""), _
     Description("コントロールがフォーカスを失った際の再フォーマットの書式を取得または設定します。"), _
     Category("入力補助")> _
    Public Property LeaveFormat() As String
        Get
            Return Me._leaveFormat
        End Get

        Set(ByVal Value As String)
            Me._leaveFormat = Value
        End Set
    End Property

    <System.ComponentModel.DefaultValue(False), _
     System.ComponentModel.Category("動作"), _
     System.ComponentModel.Description("エディットコントロールの中の文字列を変更できるかどうかを設定します。")> _
    Public Overloads Property [ReadOnly]() As Boolean
        Get
            Return MyBase.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            ' An empty menu hides the standard edit menu while the box is read-only. While it is
            ' not, the menu shown is the user's, which ReadOnly = False restores.
            If Not MyBase.ReadOnly Then Me._contextMenu = Me.ContextMenu
            If Value = True Then
                '読み取り専用にする時
                Me.ContextMenu = New ContextMenu
            Else
                Me.ContextMenu = Me._contextMenu
            End If

            ' Me.Handle creates the window handle if none exists yet. The undo buffer of the first
            ' child window is emptied on every change of ReadOnly, before the base property is
            ' switched.
            Dim hWndEdit As IntPtr = GetWindow(Me.Handle, GW_CHILD)
            SendMessage(hWndEdit, EM_EMPTYUNDOBUFFER, CInt(Value), 0)
            MyBase.ReadOnly = Value

        End Set
    End Property

#End Region

#Region " 入力値をチェックする為のイベントの上書き "
    Protected Overrides Sub OnEnter(ByVal e As System.EventArgs)
        Try
            ' This strips characters the current rules refuse from text set in code, and removes
            ' the group separators OnLeave added: UInt text 1,234 becomes 1234 for editing. Any
            ' exception leaves the text as it was.
            Me.Text = GetPermitedString(Me.Text)
        Catch
        End Try
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)
        If Me.LeaveFormat <> String.Empty Then
            Try
                ' Parsing uses the current culture; text that fails to parse throws into the empty
                ' Catch and stays as typed. For Date, '/' in the custom format stands for the
                ' culture's date separator.
                Select Case Me._availableType
                    Case EnumAvailableType.Number, EnumAvailableType.UInt, _
                         EnumAvailableType.Int, EnumAvailableType.UValue, _
                         EnumAvailableType.Value
                        Dim d As Decimal = Decimal.Parse(Me.Text)
                        Me.Text = d.ToString(Me.LeaveFormat)
                    Case EnumAvailableType.Date
                        Dim dt As DateTime = DateTime.Parse(Me.Text)
                        Me.Text = dt.ToString(Me.LeaveFormat)
                    Case EnumAvailableType.HalfKana, EnumAvailableType.HalfRoma, _
                         EnumAvailableType.HalfChar, EnumAvailableType.FullChar
                        'どうしょうもない
                End Select
            Catch
            End Try
        End If
        MyBase.OnLeave(e)
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        Select Case m.Msg
            ' Every WM_CHAR goes through OnChar first; a handled character returns here without
            ' reaching the base, so it is never inserted.
            Case &H102 'WM_CHAR
                '本来は 0xAC で　OnKeyPress を OverRide すればいいんだけど Enterは入らなっかったんで
                Dim e As New System.Windows.Forms.KeyPressEventArgs(ChrW(m.WParam.ToInt32))
                Me.OnChar(e)
                If e.Handled Then Exit Sub
            ' The base never sees WM_PASTE, so the filtered insert in OnPaste fully replaces the
            ' default paste.
            Case &H302 'WM_PASTE
                Me.OnPaste(New EventArgs)
                Exit Sub
        End Select
        MyBase.WndProc(m)
    End Sub

    <Description("文字列がクライアント領域に送信された時に呼び出されます")> _
    Protected Overridable Sub OnChar(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Exceptions anywhere below are swallowed, leaving e.Handled as already set, so an
        ' unhandled character still goes on to the base.
        Try
            '制御文字系チェック
            If Char.IsControl(e.KeyChar) Then
                Select Case e.KeyChar
                    Case ChrW(1), ChrW(3), ControlChars.Back, _
                         ControlChars.Tab, ChrW(22), ChrW(24), ChrW(26)
                        '[ctrl]+A,[ctrl]+C,[BacSpace],[Tab],[Ctrl]+X,[Ctrl]+V,[ctrl]+Zはキー入力を許可する
                        Exit Sub
                    Case ControlChars.Lf, ControlChars.Cr 'エンターはメルチラインの時のために許可
                        ' In a single-line box Enter is swallowed; in a multiline box it passes to
                        ' the base and breaks the line.
                        If Me.Multiline = False Then e.Handled = True
                        Exit Sub
                    Case Else '制御文字は排除しないと状態表示エラーになる
                        e.Handled = True
                        Exit Sub
                End Select
            End If

            If Me.DeniedChars <> String.Empty Then
                If Me.DeniedChars.IndexOf(e.KeyChar) >= 0 Then
                    '禁止設定されている文字の場合入力は受け付けないようにする
                    e.Handled = True
                    Exit Sub
                End If
            End If

            ' Example: under Int a typed 'a' is refused here, while '-' passes because it is in
            ' 0123456789+-.
            If Me._permitedChars <> String.Empty Then
                If Me._permitedChars.IndexOf(e.KeyChar) < 0 Then
                    '入力許可設定されている文字ではない場合入力は受け付けないようにする
                    e.Handled = True
                    Exit Sub
                End If
            End If

            ' Width conversion inserts the converted character itself and marks the original
            ' handled; when read-only, the character is left to the base TextBox.
            If Me.ReadOnly = False Then
                If Me._availableType = EnumAvailableType.HalfChar Then
                    Me.SelectedText = StrConv(e.KeyChar.ToString, VbStrConv.Narrow)
                    e.Handled = True
                ElseIf Me._availableType = EnumAvailableType.FullChar Then
                    Me.SelectedText = StrConv(e.KeyChar.ToString, VbStrConv.Wide)
                    e.Handled = True
                End If
            End If
        Catch
        End Try
    End Sub

    <Description("[貼り付け]した時に呼び出されます")> _
    Protected Overridable Sub OnPaste(ByVal e As System.EventArgs)
        Try
            ' If the clipboard holds no text, GetData returns Nothing and ToString throws into the
            ' empty Catch, so nothing is pasted.
            Dim ido As System.Windows.Forms.IDataObject = Clipboard.GetDataObject()
            Dim clpStr As String = ido.GetData(DataFormats.Text).ToString()
            If clpStr <> String.Empty AndAlso Me.ReadOnly = False Then
                Me.SelectedText = GetPermitedString(clpStr)
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Filters in a fixed order: keep permitted characters, remove denied ones, convert width for
    ''' HalfChar or FullChar, then cut to MaxLength when it is above zero. Example under Int with
    ''' MaxLength 4: "1,234a-5" keeps "1234-5", then is cut to "1234".
    ''' </summary>
    Protected Overridable Function GetPermitedString(ByVal src As String) As String
        Dim returnValue As String = String.Empty
        If Me._permitedChars <> String.Empty Then
            '入力可能文字設定がある場合
            For Each ch As Char In src
                If Me._permitedChars.IndexOf(ch) >= 0 Then
                    returnValue &= ch
                End If
            Next
        Else
            returnValue = src
        End If
        If Me.DeniedChars <> String.Empty Then
            '入力禁止文字設定がある場合り
            For Each ch As Char In Me.DeniedChars
                returnValue = returnValue.Replace(ch, String.Empty)
            Next
        End If
        If Me._availableType = EnumAvailableType.HalfChar Then
            returnValue = StrConv(returnValue, VbStrConv.Narrow)
        ElseIf Me._availableType = EnumAvailableType.FullChar Then
            returnValue = StrConv(returnValue, VbStrConv.Wide)
        End If

        If returnValue.Length > Me.MaxLength AndAlso Me.MaxLength > 0 Then
            returnValue = returnValue.Substring(0, Me.MaxLength)
        End If

        Return returnValue
    End Function


#End Region

End Class
