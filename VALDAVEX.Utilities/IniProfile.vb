' Wraps the Windows profile (INI) API around one file, section and key held in instance fields, so
' a caller sets FileName, ApplicationName and KeyName (or passes the path to the constructor) and
' then calls a typed getter or setter. Every read and write checks those fields first and throws
' when a required one is empty. Single values go through the string and integer entry points.
' Whole sections go through the ANSI section entry points as null-separated byte buffers.
' StringLength sizes both the read buffers and the longest string SetString will accept.
Imports System.Runtime.InteropServices
Imports System.Security
Imports System.Security.Permissions

''' <summary>
''' iniファイルの操作をサポートします。
''' </summary>
Public Class IniProfile
    Implements IDisposable

#Region "DLL IMPORT"
    ''' <summary>
    ''' CharSet.Auto picks the wide-character entry point on Unicode Windows. The call returns the
    ''' number of characters copied, which GetString and GetBoolean ignore; they read the buffer
    ''' instead.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileString", SetLastError:=True, CharSet:=CharSet.Auto), SuppressUnmanagedCodeSecurity()> _
    Private Shared Function GetPrivateProfileString(<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpDefault As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' Returns nDefault when the key is absent, so GetInteger can pass the caller's default
    ''' straight through.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="GetPrivateProfileInt", SetLastError:=True, CharSet:=CharSet.Auto), SuppressUnmanagedCodeSecurity()> _
    Private Shared Function GetPrivateProfileInt(<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, ByVal nDefault As Integer, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' A Nothing key name or a Nothing value turns this write into a deletion. DeleteSectionName
    ''' and DeleteKeyName rely on that.
    ''' </summary>
    <DllImport("KERNEL32.DLL", EntryPoint:="WritePrivateProfileString", SetLastError:=True, CharSet:=CharSet.Auto), SuppressUnmanagedCodeSecurity()> _
    Private Shared Function WritePrivateProfileString(<MarshalAs(UnmanagedType.LPTStr)> ByVal lpApplicationName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpKeyName As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpString As String, <MarshalAs(UnmanagedType.LPTStr)> ByVal lpFileName As String) As Integer
    End Function

    ''' <summary>
    ''' The section calls use the explicit ANSI entry points with Byte arrays rather than Strings,
    ''' because a section is a list of key=value entries separated by nulls. The bytes are converted
    ''' with Encoding.Default, which is the ANSI code page that these entry points use.
    ''' </summary>
    <DllImport("KERNEL32", EntryPoint:="GetPrivateProfileSectionA", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Ansi), SuppressUnmanagedCodeSecurity()> _
    Private Shared Function GetPrivateProfileSection(ByVal lpApplicationName As String, ByVal lpReturnedString As Byte(), ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    End Function

    <DllImport("KERNEL32", EntryPoint:="WritePrivateProfileSectionA", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Ansi)> _
    Private Shared Function WritePrivateProfileSection(ByVal lpApplicationName As String, ByVal lpString As Byte(), ByVal lpFileName As String) As Integer
    End Function
#End Region

#Region "Field"
    ''' <summary>
    ''' Shared by every read and write. The checks read its Length, so assigning Nothing through
    ''' FileName makes the next call throw NullReferenceException rather than the argument
    ''' exception.
    ''' </summary>
    Protected _filePath As String = String.Empty
    ''' <summary>
    ''' The section name. Every operation requires it.
    ''' </summary>
    Protected _applicationName As String = String.Empty
    ''' <summary>
    ''' Every operation except DeleteSectionName requires a non-empty key, including the two
    ''' section-wide methods.
    ''' </summary>
    Protected _keyName As String = String.Empty
    ''' <summary>
    ''' Used in characters for the string buffers and the SetString limit, and in bytes for the
    ''' section buffer. One extra slot is always added for the terminator.
    ''' </summary>
    Protected _stringLength As Integer = 1024
#End Region

#Region "Constructor"
    ''' <summary>
    ''' INIProfileクラスの新しいインスタンスを生成します。
    ''' </summary>
    Public Sub New()
        '処理なし
    End Sub

    ''' <summary>
    ''' INIProfileクラスの新しいインスタンスを引数のパスで生成します。
    ''' </summary>
    ''' <param name="FileName">使用するパス(フルパス)を指定して下さい。</param>
    Public Sub New(ByVal FileName As String)
        'ファイル名を設定
        _filePath = FileName
    End Sub
#End Region

#Region "Property"
    ''' <summary>
    ''' iniファイルのファイルパスを取得、設定します。(フルパス指定)
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _filePath
        End Get
        Set(ByVal value As String)
            _filePath = value
        End Set
    End Property

    ''' <summary>
    ''' iniファイル内のセクション名を取得、設定します
    ''' </summary>
    ''' <value><IniProfile(Section)></value>
    ''' <returns>iniファイル内のセクション名</returns>
    Public Property ApplicationName() As String
        Get
            Return _applicationName
        End Get
        Set(ByVal value As String)
            _applicationName = value
        End Set
    End Property

    ''' <summary>
    ''' iniファイル内のキー名プロパティの値を取得、設定します。
    ''' </summary>
    ''' <value>iniファイル内のキー名プロパティの値</value>
    ''' <returns>iniファイル内のキー名プロパティの値を返します</returns>
    Public Property KeyName() As String
        Get
            Return _keyName
        End Get
        Set(ByVal value As String)
            _keyName = value
        End Set
    End Property

    ''' <summary>
    ''' iniファイルから取得する最大文字列数を取得、設定します。
    ''' </summary>
    ''' <value>iniファイルから取得する最大文字列数</value>
    ''' <returns>iniファイルから取得する最大文字列数を返します</returns>
    Public Property StringLength() As Integer
        Get
            Return _stringLength
        End Get
        Set(ByVal value As Integer)
            ' A negative value is ignored silently and the previous length stays. Zero is
            ' accepted, which leaves room only for the terminator on reads.
            If value >= 0 Then
                _stringLength = value
            End If
        End Set
    End Property
#End Region

#Region "Public Function"
    ''' <summary>
    ''' iniファイルから文字列データを取得します。
    ''' </summary>
    ''' <returns>iniファイルから文字列データを取得します。</returns>
    Public Function GetString(ByVal DefaultValue As String) As String
        ' The buffer gets StringLength + 1 slots so that a value of exactly StringLength
        ' characters still fits beside its null terminator. With the default 1024, the capacity is
        ' 1025. A stored value longer than that comes back truncated by the API, and a missing key
        ' or section yields DefaultValue.
        Dim ReturnedString As System.Text.StringBuilder
        '値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        'バッファの取得
        ReturnedString = New System.Text.StringBuilder(_stringLength + 1)
        'iniファイルから文字列データを取得
        GetPrivateProfileString(_applicationName, _keyName, DefaultValue, ReturnedString, _
               ReturnedString.Capacity, _filePath)
        '戻り値に文字データをセット
        Return ReturnedString.ToString()
    End Function

    ''' <summary>
    ''' iniファイルから数値データを取得します。
    ''' </summary>
    ''' <returns>数値データを取得します。</returns>
    Public Function GetInteger(ByVal DefaultValue As Integer) As Integer
        '値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            ' The same three fields must be set. GetPrivateProfileInt then parses the stored text
            ' itself, and a missing key returns DefaultValue unchanged.
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        '戻り値の設定
        Return GetPrivateProfileInt(_applicationName, _keyName, DefaultValue, _filePath)
    End Function

    ''' <summary>
    ''' iniファイルから真偽データを取得します。
    ''' </summary>
    ''' <returns>iniファイルから真偽データを取得します。</returns>
    Public Function GetBoolean(ByVal DefaultValue As Boolean) As Boolean
        ' Reads the value as text, upper-cases it and accepts only TRUE, 1 or YES as True. For
        ' example, "yes" becomes "YES" and returns True, while "0", "on" or "false" return False.
        ' A missing key falls back to the default, which is passed in as text.
        Dim ReturnedString As System.Text.StringBuilder
        Dim KeySet As String
        '値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        'バッファと初期文字データを設定
        ReturnedString = New System.Text.StringBuilder(_stringLength + 1)
        ' The default is sent as the string TRUE or FALSE so that a missing key passes through the
        ' same comparison below. With DefaultValue = True and no key, "TRUE" comes back and True
        ' is returned.
        KeySet = IIf(DefaultValue, "TRUE", "FALSE")
        'iniファイルから文字列として取得
        GetPrivateProfileString(_applicationName, _keyName, KeySet, _
                                      ReturnedString, ReturnedString.Capacity, _filePath)
        '大文字に変換
        KeySet = ReturnedString.ToString().ToUpper()
        'リターンコードの設定
        Return If(KeySet = "TRUE" OrElse KeySet = "1" OrElse KeySet = "YES", True, False)
    End Function

    ''' <summary>
    ''' iniファイルに値を設定します。
    ''' </summary>
    ''' <param name="Value">設定する文字列</param>
    Public Sub SetString(ByVal Value As String)
        'iniファイルを読み込むための値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        ' The limit is counted in characters and matches the read buffer, so anything written here
        ' can be read back whole by GetString. With StringLength 10, an 11-character value throws
        ' and nothing is written. Value must not be Nothing, because its Length is read here.
        If Value.Length > _stringLength Then
            Throw New ApplicationException("文字数が多すぎます。文字数は" + _
                                           Me.StringLength.ToString() + "までです。")
        End If
        'iniファイルに書き込み
        WritePrivateProfileString(_applicationName, _keyName, Value, _filePath)
    End Sub

    ''' <summary>
    ''' iniファイルに値を設定します。
    ''' </summary>
    ''' <param name="Value">設定する数値</param>
    Public Sub SetInteger(ByVal Value As Integer)
        'iniファイルを読み込むための値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        ' Relies on implicit Integer-to-String conversion. For example, -5 is written as the text
        ' "-5", which GetPrivateProfileInt can parse back.
        Dim setData As String = Value
        'iniファイルに書き込み
        WritePrivateProfileString(_applicationName, _keyName, setData, _filePath)
    End Sub

    ''' <summary>
    ''' セクションを削除します。
    ''' </summary>
    Public Sub DeleteSectionName()
        'セクション削除の実行
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        ' Passing Nothing as the key removes the whole section with all its keys. That is why only
        ' the file and section are checked here.
        WritePrivateProfileString(_applicationName, Nothing, Nothing, _filePath)
    End Sub

    ''' <summary>
    ''' キーを削除します。
    ''' </summary>
    Public Sub DeleteKeyName()
        'キーが削除の実行
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        ' Passing Nothing as the value removes just this key and leaves the rest of the section.
        WritePrivateProfileString(_applicationName, _keyName, Nothing, _filePath)
    End Sub

#Region "-- セクション内の全てのキー名と値のリストを取得します --"
    ''' <summary>
    ''' セクション内の全てのキー名と値のリストを取得します。 　
    ''' </summary>
    ''' <returns>取得したキー名と値の一覧</returns>
    Public Function GetSectionValues() As String()
        ' Returns the section as key=value strings, or Nothing when the API copies no characters
        ' (the section is empty or missing). The buffer is StringLength + 1 bytes because a VB
        ' array bound is inclusive. Longer sections are cut off at the buffer size.
        Dim ReturnCount As Integer
        Dim ReturnedBuffer As Byte()
        Dim ReturnString As String()

        '値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        'バッファの取得
        ReturnedBuffer = New Byte(_stringLength) {}
        '変数の初期化
        ReturnString = Nothing
        '読み込み文字があるなら
        ReturnCount = GetPrivateProfileSection(_applicationName, ReturnedBuffer, _
               ReturnedBuffer.Length, _filePath)
        If ReturnCount <> 0 Then
            ' Only the first ReturnCount bytes are decoded, in the ANSI code page to match the
            ' entry point. They are then split at each null into the separate entries.
            ReturnString = System.Text.Encoding.Default.GetString(ReturnedBuffer, 0, ReturnCount).Split(New Char() {vbNullChar})
        End If
        Return ReturnString
    End Function

#End Region

#Region "-- セクション内リストの置き換え --"
    ''' <summary>
    ''' セクション内にあるキー名と値のリストを置き換えます。
    ''' </summary>
    ''' <param name="Value">キー名と設定値</param>
    Public Function SetSectionValues(ByVal Value As String()) As Integer
        '値チェック
        If _filePath.Length <= 0 OrElse _applicationName.Length <= 0 _
           OrElse _keyName.Length <= 0 Then
            ' Each element of Value should be a key=value line. The result of the API call is
            ' returned unchanged; it is zero when the write fails.
            Throw New ArgumentOutOfRangeException("パラメータが不正です。")
        End If
        '文字列に変換
        ' Passed as ANSI bytes, like the section read above, so the nulls between the entries and the
        ' two that end the list reach the API whole (a marshaled String may stop at the first null).
        Dim setBuffer As Byte() = System.Text.Encoding.Default.GetBytes(String.Join(vbNullChar, Value) & vbNullChar & vbNullChar)
        'iniファイルに書き込み
        Return WritePrivateProfileSection(_applicationName, setBuffer, _
                                   _filePath)
    End Function
#End Region

#End Region

#Region " IDisposable Support "
    ''' <summary>
    ''' Set after the first Dispose call. Nothing else in the class reads it.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The class holds no handles, because each profile call opens and closes the file itself,
        ' so there is nothing to release in either branch.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Stops the runtime from also calling a finalizer for this instance.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class

'========INIファイルの説明===========
'INIファイルはセクション名とキー名にて値を保持します。
'デフォルトではiniファイルはWindowsフォルダの中にありますが、なければ作って
'やる必要があります。
'書き方は
'[セクション名]
'キー名=文字列値(数値の場合は文字列の0～9の値)
'みたいな形で書きます。
'例
'[Init]
'Port1=COM1
'みたいに
'=====================================
