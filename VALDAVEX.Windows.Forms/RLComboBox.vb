' Limits what can be typed into a ComboBox's edit box to a character set chosen through
' AvailableType or DefineChars, minus DeniedChars, and can make that edit box read-only. Each
' typed character goes from ProcessKeyEventArgs to OnChar, which either refuses it or inserts a
' width-converted copy before the base control sees it. Whole-text changes on entering and in
' OnTextUpdate pass through GetPermitedString instead. On leaving, the number and date types are
' reformatted with LeaveFormat. The ReadOnly setter swaps the context menu, drop-down style, back
' color and IME mode, and the three change handlers record only changes made outside that swap, so
' the saved values can be restored later.
Option Strict On
''' <summary>
''' 入力書式制限機能を有するComboBoxコントロール
''' </summary>
Public Class RLComboBox
  Inherits System.Windows.Forms.ComboBox

#Region "WIN32API定義"
  ' Windowを探す定数
  Protected Const GW_CHILD As Integer = 5
  ' 編集コントロールの書き込み禁止関連定数
  Protected Const EM_SETREADONLY As Integer = &HCF
  Protected Const EM_EMPTYUNDOBUFFER As Integer = &HCD
  ' ComboBoxのドロップダウン関連定数
  Protected Const CB_SHOWDROPDOWN As Integer = &H14F

  '子ウィンドウを得るためのAPI関数
  Protected Declare Auto Function GetWindow Lib "user32.dll" _
      (ByVal hWnd As IntPtr, ByVal wCmd As Integer) As IntPtr

  '編集コントロールの書き込み禁止を切り替えるWindowsAPI
  Protected Declare Auto Function SendMessage Lib "user32.dll" _
      (ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

#End Region

#Region "メンバ宣言"

  ''' <summary>
  ''' コントロールに入力可能な文字のリスト
  ''' </summary>
  ''' <remarks>
  '''   入力コントロールに入力が許可されているキャラクタを設定します。
  '''</remarks>
  ''' <seealso cref="Control.KeyPress"/>
  Protected _permitedChars As String = String.Empty

  Protected _contextMenu As ContextMenu = Nothing
  Protected _backColor As Color = Color.Transparent
  Protected _dropDownStyle As ComboBoxStyle = ComboBoxStyle.DropDown
  ''' <summary>
  ''' True only inside the ReadOnly setter while it swaps control settings; the change handlers
  ''' check it so that the read-only look is not saved as the user's own setting.
  ''' </summary>
  Protected _changeCancel As Boolean = False
  Protected _imeMode As ImeMode = ImeMode.NoControl


#End Region

#Region "デフォルトコンストラクタ"
  ''' <summary>
  ''' コントロールを初期化します。
  ''' </summary>
  Public Sub New()
    'この呼び出しは、Windows フォーム デザイナで必要です。
    InitializeComponent()

    'InitializeComponent() 呼び出しの後で初期化を追加します。
    _contextMenu = Me.ContextMenu
    ' These saved values are what ReadOnly = False restores. The change handlers keep all but
    ' _contextMenu current; the context menu is captured again whenever ReadOnly is set while off.
    _dropDownStyle = Me.DropDownStyle
    _backColor = Me.BackColor
    _imeMode = Me.ImeMode
  End Sub
#End Region

  ''' <summary>
  ''' 入力書式の定形区分列挙
  ''' </summary>
  Enum EnumAvailableType
    ''' <summary>
    ''' チェックを行いません。
    ''' </summary>
    None
    ''' <summary>
    ''' 数値のみ(符号入力不可)
    ''' </summary>
    Number
    ''' <summary>
    ''' 正の整数
    ''' </summary>
    UInt
    ''' <summary>
    ''' 符号付整数
    ''' </summary>
    Int
    ''' <summary>
    ''' 正の値
    ''' </summary>
    UValue
    ''' <summary>
    ''' 符号付値
    ''' </summary>
    Value
    ''' <summary>
    ''' 半角カナ
    ''' </summary>
    HalfKana
    ''' <summary>
    ''' 半角ローマ字
    ''' </summary>
    HalfRoma
    ''' <summary>
    ''' 半角英数
    ''' </summary>
    HalfChar
    ''' <summary>
    ''' 全角
    ''' </summary>
    FullChar
    ''' <summary>
    ''' 日付
    ''' </summary>
    [Date]
    ''' <summary>
    ''' ユーザー定義
    ''' </summary>
    UserDefine
  End Enum

#Region "プロパティ定義"

  ''' <summary>
  ''' 入力書式の定形区分
  ''' </summary>
  ''' <value>全パターンの文字列書式を示す<see cref="EnumAvailableType"/>列挙型の一つ</value>
  ''' <remarks>定形区分を設定することで入力可能な文字が制限されます。</remarks>
  ''' <seealso cref="EnumAvailableType"/>
  <System.ComponentModel.Category("入力補助")> _
  <System.ComponentModel.DefaultValue(GetType(EnumAvailableType), "None")> _
  <System.ComponentModel.Description("コントロールの入力タイプを取得または設定します。")> _
  Public Property AvailableType() As EnumAvailableType
    Get
      Return _availableType
    End Get
    Set(ByVal Value As EnumAvailableType)
      '前提として入力モードを設定する
      Select Case Value
        ' The mode is applied before _availableType changes; because _changeCancel is False here,
        ' OnImeModeChanged stores it in _imeMode as the mode that ReadOnly = False will restore.
        Case EnumAvailableType.None, EnumAvailableType.UserDefine
          Me.ImeMode = ImeMode.NoControl
        Case EnumAvailableType.HalfKana
          Me.ImeMode = ImeMode.KatakanaHalf
        Case EnumAvailableType.HalfChar
          Me.ImeMode = ImeMode.Off
        Case EnumAvailableType.FullChar
          Me.ImeMode = ImeMode.Hiragana
        Case Else
          Me.ImeMode = ImeMode.Disable
      End Select

      '現在のフォーマットが選択されたAvailableTypeに補正されていなかったら再書式
      Select Case Value
        ' Any LeaveFormat set earlier is overwritten here, so a custom format must be assigned
        ' after AvailableType. Number gets an empty format and so is never reformatted on leaving;
        ' under Value, for example, "1234.5" leaves as "1,234.50" in a culture with comma grouping
        ' and a period decimal point.
        Case EnumAvailableType.UInt, EnumAvailableType.Int
          Me.LeaveFormat = "#,##0"
        Case EnumAvailableType.UValue, EnumAvailableType.Value
          Me.LeaveFormat = "#,##0.00"
        Case EnumAvailableType.Date
          Me.LeaveFormat = "yyyy/MM/dd"
        Case Else
          Me.LeaveFormat = String.Empty
      End Select

      'ユーザー定義でない場合、既に定義されている定義文字列を消去する
      If Value <> EnumAvailableType.UserDefine Then
        ' A UserDefine set keeps DefineChars and copies it into _permitedChars below, and
        ' DefineChars set later under UserDefine is copied too, so the two can be set in either
        ' order. If it is empty, every character not in DeniedChars is accepted.
        DefineChars = String.Empty
      End If

      '許可キャラクタ設定
      Select Case Value
        ' Number and UInt accept the same characters and differ only in LeaveFormat. Only
        ' membership in the set is checked, so for Int and Value a sign or period is accepted at
        ' any position and any number of times; a malformed value then simply fails OnLeave's
        ' parse and keeps its text.
        Case EnumAvailableType.Number
          _permitedChars = "0123456789"
        Case EnumAvailableType.UInt
          _permitedChars = "0123456789"
        Case EnumAvailableType.Int
          _permitedChars = "0123456789+-"

        Case EnumAvailableType.UValue
          _permitedChars = "0123456789."
        Case EnumAvailableType.Value
          _permitedChars = "0123456789.+-"

        Case EnumAvailableType.HalfKana
          Dim s As String = String.Empty
          Dim i As Integer
          ' Asc and Chr convert through the system ANSI code page, so which characters fall inside
          ' 32 to 255 depends on that page. Codes from ｱ through ﾝ are kept, along with any code
          ' whose character is a symbol, punctuation, separator or whitespace.
          For i = Asc(" ") To 255
            If i >= Asc("ｱ") AndAlso i <= Asc("ﾝ") Then
              s += Chr(i).ToString()
            ElseIf System.Char.IsSymbol(Chr(i)) OrElse System.Char.IsPunctuation(Chr(i)) OrElse System.Char.IsSeparator(Chr(i)) OrElse System.Char.IsWhiteSpace(Chr(i)) Then
              s += Chr(i).ToString()
            End If
          Next
          _permitedChars = s

        Case EnumAvailableType.HalfRoma
          Dim s As String = String.Empty
          Dim i As Integer
          ' Digits are neither symbols, punctuation, separators nor whitespace, so this set holds
          ' letters and signs but no digits.
          For i = Asc(" ") To 255
            If i >= Asc("A"c) AndAlso i <= Asc("Z"c) Then
              s += ChrW(i).ToString()
            ElseIf i >= Asc("a") AndAlso i <= Asc("z") Then
              s += Chr(i).ToString()
            ElseIf System.Char.IsSymbol(Chr(i)) OrElse System.Char.IsPunctuation(Chr(i)) OrElse System.Char.IsSeparator(Chr(i)) OrElse System.Char.IsWhiteSpace(Chr(i)) Then
              s += Chr(i).ToString()
            End If
          Next
          _permitedChars = s

        Case EnumAvailableType.Date
          _permitedChars = "0123456789/"
        Case EnumAvailableType.UserDefine
          _permitedChars = Me.DefineChars
        ' None, HalfChar and FullChar get an empty set, which OnChar and GetPermitedString treat
        ' as allowing every character not in DeniedChars; HalfChar and FullChar convert character
        ' width instead.
        Case Else
          _permitedChars = String.Empty
      End Select

      ' Stored last, so the DefineChars assignment above still sees the old type; when switching
      ' away from UserDefine it briefly empties _permitedChars, which the Select has then already
      ' replaced.
      _availableType = Value
    End Set
  End Property
  Protected _availableType As EnumAvailableType = EnumAvailableType.None

  ''' <summary>
  ''' ユーザー定義許可文字の設定
  ''' </summary>
  ''' <value>許可する文字列を示す<see cref="String"/>文字列</value>
  ''' <remarks>
  ''' <para>AvailableTypeがUserDefineの場合のみ有効です</para>
  ''' </remarks>
  ''' <seealso cref="RLComboBox.AvailableType"/>
  <System.ComponentModel.Category("入力補助")> _
  <System.ComponentModel.DefaultValue("")> _
  <System.ComponentModel.Description("ユーザ定義の入力許可文字を取得または設定します。AvailableType が UserDefine に設定されている場合のみ有効です。")> _
  Public Property DefineChars() As String
    Get
      Return _defineChars
    End Get
    Set(ByVal Value As String)
      _defineChars = Value
      If _availableType = EnumAvailableType.UserDefine Then _permitedChars = Value
    End Set
  End Property
  Protected _defineChars As String = String.Empty

  ''' <summary>
  ''' 入力禁止文字を返す
  ''' </summary>
  ''' <value>禁止文字を含む文字列</value>
  ''' <remarks>AvailableTypeに関わらず常に禁止する文字を定義します</remarks>
  <System.ComponentModel.Category("入力補助")> _
  <System.ComponentModel.DefaultValue(";")> _
  <System.ComponentModel.Description("常に禁止する入力文字を取得または設定します。")> _
   Public Property DeniedChars() As String
    Get
      Return _deniedChars
    End Get
    Set(ByVal Value As String)
      _deniedChars = Value
    End Set
  End Property
  ''' <summary>
  ''' DeniedChars is checked before the permitted set in both OnChar and GetPermitedString, so a
  ''' character listed here is refused even if DefineChars allows it; the default refuses
  ''' semicolons.
  ''' </summary>
  Protected _deniedChars As String = ";"

  ''' <summary>
  ''' 書式指定を返す
  ''' </summary>
  ''' <value>標準的な書式指定を示す書式文字列</value>
  ''' <remarks>コントロールがフォーカスを失った際、指定した書式に強制変換します</remarks>
  <System.ComponentModel.Category("入力補助")> _
  <System.ComponentModel.DefaultValue("")> _
  <System.ComponentModel.Description("コントロールがフォーカスを失った際の再フォーマットの書式を取得または設定します。")> _
  Public Property LeaveFormat() As String
    Get
      Return _leaveFormat
    End Get
    Set(ByVal Value As String)
      _leaveFormat = Value
    End Set
  End Property
  ''' <summary>
  ''' Only OnLeave reads this, and only for the number and date types.
  ''' </summary>
  Protected _leaveFormat As String = String.Empty

  ''' <summary>
  ''' 読み取り専用属性を返す
  ''' </summary>
  ''' <value>書き込み禁止属性の許可/禁止を示す<see cref="Boolean"/>値</value>
  ''' <remarks>読み取り専用設定を行うと、フォーカスは移動可能ですが書き込み及び編集は行えません</remarks>
  <System.ComponentModel.Category("動作")> _
  <System.ComponentModel.DefaultValue(False)> _
  <System.ComponentModel.Description("エディットコントロールの中の文字列を変更できるかどうかを設定します。")> _
  Public Property [ReadOnly]() As Boolean
    Get
      Return _readOnly
    End Get
    Set(ByVal Value As Boolean)
      ' Held for the whole swap so that the style, color and IME changes below are not recorded as
      ' the user's settings.
      _changeCancel = True
      ' While ReadOnly is off, the menu shown is the user's, which ReadOnly = False restores.
      If Not _readOnly Then _contextMenu = Me.ContextMenu

      ' The style is forced to DropDown so the control has an edit child window for the
      ' EM_SETREADONLY message below; a DropDownList chosen by the user comes back from
      ' _dropDownStyle when ReadOnly is turned off.
      If Value Then
        'コンテキストメニューを非表示に
        Me.ContextMenu = New ContextMenu
        'ドロップダウンスタイルを変更
        DropDownStyle = ComboBoxStyle.DropDown
        '背景色をコントロールカラーに変更
        Me.BackColor = System.Drawing.SystemColors.Control
        '日本語入力不可にする
        Me.ImeMode = ImeMode.Disable
      Else
        Me.ContextMenu = _contextMenu
        DropDownStyle = _dropDownStyle
        BackColor = _backColor
        Me.ImeMode = _imeMode
      End If

      ' Changing DropDownStyle recreates the native window, so the message that follows is sent
      ' only after the swap, to the first child window, the edit box. CInt(True) is -1, a nonzero
      ' wParam that sets read-only, and False sends 0 to clear it.
      _changeCancel = False
      '書き込み禁止を切り替えます。
      SendMessage(GetWindow(Me.Handle, GW_CHILD), EM_SETREADONLY, CInt(Value), 0)
      '_readOnlyを更新する
      _readOnly = Value

    End Set
  End Property
  Protected _readOnly As Boolean = False

  ''' <summary>
  ''' 文字の大きさが大文字にされるか小文字にされるかまたは文字の大きさがそのままかどうかを示す
  ''' </summary>
  ''' <value>文字の大きさを示す<see cref="CharacterCasing"/>列挙体の要素</value>
  <System.ComponentModel.Category("動作")> _
  <System.ComponentModel.DefaultValue(GetType(CharacterCasing), "Normal")> _
  <System.ComponentModel.Description("すべての文字をそのままにするか、大文字または小文字にするかを示します。")> _
  Public Property CharacterCasing() As CharacterCasing
    Get
      Return _characterCasing
    End Get
    Set(ByVal value As CharacterCasing)
      _characterCasing = value
    End Set
  End Property
  ''' <summary>
  ''' ComboBox has no casing setting of its own; this value is applied by ProcessKeyEventArgs to
  ''' each typed character and by OnTextUpdate to the whole text.
  ''' </summary>
  Protected _characterCasing As CharacterCasing = CharacterCasing.Normal


#End Region

#Region "オーバーライド"

  ''' <summary>
  ''' フォーカスを取得した時に発生します。
  ''' </summary>
  ''' <param name="e">フォーカスイベントの内容</param>
  ''' <remarks>入力された文字列を再検査して制限に適するように整形します。</remarks>
  Protected Overrides Sub OnEnter(ByVal e As EventArgs)
    '2004/03/15 文字の整為文字列の更新を追加
    Try
      ' Strips characters that arrived through code or list items; under UInt, for example, the
      ' text "1,234" left by LeaveFormat becomes "1234", so the user edits raw digits. If an
      ' exception occurs, the old text stays.
      Me.Text = GetPermitedString(Me.Text)
    Catch
      '例外発生時は何もしない
    End Try

    MyBase.OnEnter(e)

  End Sub

  ''' <summary>
  ''' フォーカスを失った時に発生します。
  ''' </summary>
  ''' <param name="e">フォーカスイベントの内容</param>
  ''' <remarks>
  ''' LeaveFormatがブランク以外の場合は、指定された書式に修正します。
  ''' </remarks>
  Protected Overrides Sub OnLeave(ByVal e As System.EventArgs)

    ' A parse failure is caught and leaves the typed text as it is. Under Int, for example,
    ' "-1234" becomes "-1,234", and a date is rewritten in the yyyy/MM/dd pattern that
    ' AvailableType set. Decimal.Parse and DateTime.Parse use the current culture.
    If Me.LeaveFormat <> String.Empty Then
      Try
        Select Case _availableType
          Case EnumAvailableType.Number, EnumAvailableType.UInt, EnumAvailableType.Int, _
               EnumAvailableType.UValue, EnumAvailableType.Value
            Dim dcm As Decimal = Decimal.Parse(Me.Text)
            Me.Text = dcm.ToString(Me.LeaveFormat)
          Case EnumAvailableType.Date
            Dim dt As DateTime = DateTime.Parse(Me.Text)
            Me.Text = dt.ToString(Me.LeaveFormat)
          ' AvailableType gives these types an empty LeaveFormat, and a format set on them by hand
          ' is never applied because these branches do nothing.
          Case EnumAvailableType.HalfKana
          Case EnumAvailableType.HalfRoma
          Case EnumAvailableType.HalfChar
          Case EnumAvailableType.FullChar
          Case Else
            'no op
        End Select
      Catch
        '例外が発生した場合は何もしない
      End Try
    End If

    MyBase.OnLeave(e)

  End Sub

  ''' <summary>
  ''' Each of the three handlers saves the new value only when _changeCancel is False, so changes
  ''' made outside the ReadOnly setter become the values that ReadOnly = False restores.
  ''' </summary>
  Protected Overrides Sub OnDropDownStyleChanged(ByVal e As EventArgs)
    If _changeCancel = False Then
      _dropDownStyle = Me.DropDownStyle
    End If
    MyBase.OnDropDownStyleChanged(e)
  End Sub

  Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
    If _changeCancel = False Then
      _backColor = MyBase.BackColor
    End If
    MyBase.OnBackColorChanged(e)
  End Sub

  Protected Overrides Sub OnImeModeChanged(ByVal e As EventArgs)
    If _changeCancel = False Then
      _imeMode = Me.ImeMode
    End If
    MyBase.OnImeModeChanged(e)
  End Sub

  Protected Overrides Sub WndProc(ByRef m As Message)
    'コマンドメッセージ
    Const WM_COMMAND As Integer = &H111
    'マウスホイールメッセージ
    Const WM_MOUSEWHEEL As Integer = &H20A

    ' While read-only, every WM_COMMAND is dropped before the base class sees it, and any open
    ' list is closed. Wheel messages are dropped unless the list is open, so the base class never
    ' handles wheel scrolling over a closed box.
    Select Case m.Msg
      Case WM_COMMAND
        If _readOnly = True Then
          Me.DroppedDown = False
          Exit Sub
        End If

      Case WM_MOUSEWHEEL
        If Me.DroppedDown = False Then Exit Sub
    End Select

    MyBase.WndProc(m)
  End Sub

  ''' <summary>
  ''' ダイアログキーを処理します。
  ''' </summary>
  ''' <param name="keyData">キーデータを含む値</param>
  ''' <returns>処理済みの場合trueを返します。</returns>
  ''' <remarks>読み取り専用時は[Delete]キーの捕捉後に処理済みを返します。</remarks>
  Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean

    ' In read-only mode, Delete is reported as handled here and never reaches the base class.
    If keyData = Keys.Delete Then
      If Me.ReadOnly = True Then Return True
    End If

    Return MyBase.ProcessDialogKey(keyData)

  End Function

  ''' <summary>
  ''' キーボードの取り込み処理を行います
  ''' </summary>
  ''' <param name="m">キーメッセージを含む<see cref="Message"/>変数</param>
  ''' <returns>取り込みを行った場合trueを返します</returns>
  ''' <remarks>
  ''' 読み取り専用の場合は常に処理済みを返します。
  ''' </remarks>
  Protected Overrides Function ProcessKeyEventArgs(ByRef m As Message) As Boolean
    Const WM_CHAR As Integer = &H102

    ' Only WM_CHAR is filtered, and returning True consumes the character. OnChar sees the
    ' character before any casing is applied, so with DefineChars "ABC" and Upper casing, typing
    ' "a" is still refused.
    If m.Msg = WM_CHAR Then

      ' 読み取り専用の場合は処理を止める
      If Me.ReadOnly = True Then Return True

      ' Characters refused here never reach the base ProcessKeyEventArgs, which is where KeyPress
      ' handlers would see them.
      Dim e As New KeyPressEventArgs(ChrW(m.WParam.ToInt32))
      Me.OnChar(e)
      If e.Handled Then
        Return True
      Else
        'コントロールの大文字/小文字モードを設定(IME制御)
        Select Case Me.CharacterCasing
          Case CharacterCasing.Upper
            ' Casing is applied by rewriting WParam before the base class handles the message; for
            ' example, 0x61 "a" becomes 0x41 "A". Characters that OnChar inserted itself for
            ' HalfChar or FullChar have already returned above and are not cased.
            m.WParam = CType(AscW(System.Char.ToUpper(ChrW(m.WParam.ToInt32()))), IntPtr)
          Case CharacterCasing.Lower
            m.WParam = CType(AscW(System.Char.ToLower(ChrW(m.WParam.ToInt32()))), IntPtr)
        End Select
      End If
    End If

    Return MyBase.ProcessKeyEventArgs(m)

  End Function

  ''' <summary>
  ''' テキストコントロールの文字が変更されれば発生します
  ''' </summary>
  ''' <param name="e">イベントデータを表す<see cref="System.EventArgs"/></param>
  Protected Overrides Sub OnTextUpdate(ByVal e As System.EventArgs)

    '空文字でなければ発生(貼り付けの場合は無制限)
    If Me.Text.Length > 0 Then

      '変更前の位置を記憶
      Dim intPos As Integer = Me.SelectionStart

      '書式の再設定
      Me.Text = Me.GetPermitedString(Me.Text)

      'コントロールの大文字/小文字モードを設定(IME制御)
      Select Case Me.CharacterCasing
        ' After filtering, the whole text is recased, not just the new character.
        Case CharacterCasing.Upper
          Me.Text = Me.Text.ToUpper()
        Case CharacterCasing.Lower
          Me.Text = Me.Text.ToLower()
      End Select

      ' Puts back the caret index saved before Text was reassigned; it counts positions in the
      ' unfiltered text.
      Me.SelectionStart = intPos

    End If

    MyBase.OnTextUpdate(e)

  End Sub

#End Region

#Region "本クラス用のオーバーライド"

  ''' <summary>
  ''' 文字列がクライアント領域に送信された時に呼び出されます
  ''' </summary>
  ''' <param name="e">操作に関するイベントデータ</param>
  ''' <remarks>
  ''' <O>入力文字列とこのオブジェクトの性質を比較して、許可されていない文字であった場合、イベントをキャンセルして<A HREF="#OnNa">NA処理(操作)</A>を実行</O>
  ''' </remarks>
  <System.ComponentModel.Description("文字列がクライアント領域に送信された時に呼び出されます")> _
  Protected Overridable Sub OnChar(ByVal e As KeyPressEventArgs)
    ' Exceptions are swallowed, leaving Handled as already set.
    Try
      If Char.IsControl(e.KeyChar) Then
        Select Case e.KeyChar
          Case Chr(1), Chr(3), Chr(8), Chr(9), Chr(&H16), Chr(&H18), Chr(&H1A)
            'Ctrl+A/C/H/I/V/X/Zは許可する
          Case Chr(&HD), Chr(&HA)
            'ドロップダウン中のENTERは許可する
            If Me.DroppedDown = False Then
              ' Enter passes only while the list is open, so it can confirm a choice; with the
              ' list closed it is suppressed.
              e.Handled = True
            End If
          Case Else
            ' Every other control character is suppressed.
            e.Handled = True
        End Select
      Else
        '禁止文字の確認
        If Me.DeniedChars <> String.Empty AndAlso Me.DeniedChars.IndexOf(e.KeyChar) >= 0 Then
          ' Checked before the permitted set, so a character that appears in both lists is
          ' refused.
          e.Handled = True
          Exit Sub
        End If

        '書式の確認
        If _permitedChars <> String.Empty AndAlso _permitedChars.IndexOf(e.KeyChar) < 0 Then
          ' An empty set skips this check, so every character that is not denied passes.
          e.Handled = True
          Exit Sub
        End If


        '文字入力モードが変更されている場合は、カーソル位置に変換して挿入する
        '半角
        If Me.AvailableType = EnumAvailableType.HalfChar Then
          ' The converted character replaces the selection or is inserted at the caret, and the
          ' original keystroke is suppressed; for example, a full-width "Ａ" typed under HalfChar
          ' goes in as "A".
          Me.SelectedText = StrConv(e.KeyChar.ToString, VbStrConv.Narrow)
          e.Handled = True
          Exit Sub
        ElseIf Me.AvailableType = EnumAvailableType.FullChar Then
          '全角
          Me.SelectedText = StrConv(e.KeyChar.ToString, VbStrConv.Wide)
          e.Handled = True
          Exit Sub
        End If
      End If
    Catch
    End Try
  End Sub

  ''' <summary>
  ''' 入力文字を文字列として変換します。
  ''' </summary>
  ''' <param name="src">変換元不正文字存在可能性文字列</param>
  ''' <returns>変換後文字列</returns>
  ''' <remarks>
  ''' <O>無効文字を消去して出力する</O>
  ''' <p>
  ''' <l>lString: 返却文字列</l>
  ''' +
  ''' <l>入力文字列と許可文字列の照合。許可されている文字のみlStringに加える</l>
  ''' +
  ''' <l>禁止文字に登録されている文字列が含まれていれば消去</l>
  ''' +
  ''' <l>半角固定ならStrConv(lString,VbStrConv.Narrow)で半角変換して再代入</l>
  ''' +
  ''' <l>全角固定ならStrConv(lString,VbStrConv.Wide)で全角変換して再代入</l>
  ''' +
  ''' <l>TEXTプロパティの文字数が最大文字数を超えている場合、その部分を切り捨てる</l>
  ''' +
  ''' <l>lStringを返却する</l>
  ''' </p>
  ''' </remarks>
  Protected Overridable Function GetPermitedString(ByVal src As String) As String
    ' Applies OnChar's rules to a whole string in order: keep permitted characters, remove denied
    ' ones, convert width for HalfChar or FullChar, then cut to MaxLength. Under UInt with
    ' MaxLength 3, for example, "1,2a34" becomes "1234" and then "123".
    Dim sRS As String = String.Empty
    Dim ch As Char

    If _permitedChars <> String.Empty Then
      For Each ch In src
        If _permitedChars.IndexOf(ch) >= 0 Then
          sRS += ch
        End If
      Next
    Else
      '書式が設定されていない場合は、全文字を通す
      sRS = src
    End If


    If Me.DeniedChars <> String.Empty Then
      For Each ch In Me.DeniedChars
        sRS = sRS.Replace(ch, String.Empty)
      Next
    End If

    If Me.AvailableType = EnumAvailableType.HalfChar Then
      sRS = StrConv(sRS, VbStrConv.Narrow)
    ElseIf Me.AvailableType = EnumAvailableType.FullChar Then
      sRS = StrConv(sRS, VbStrConv.Wide)
    End If

    '長さ制限
    If sRS.Length > MaxLength Then
      ' A MaxLength of 0 means no limit, so nothing is cut.
      If MaxLength > 0 Then
        sRS = sRS.Substring(0, MaxLength)
      End If
    End If

    Return sRS
  End Function

#End Region

End Class
