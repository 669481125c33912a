' Writes log entries at four severity levels to a text file that is opened and appended to on each
' call. It also raises an event carrying the same text, and for ERROR entries with an exception it
' can send the exception report by mail through Mail.SendMail. All settings and templates are
' Shared fields, so whatever was last assigned applies to every later call in the process. The
' level-specific methods forward to Out, which filters by level and fills in a template. Out
' appends an inner-exception report from GetErrorInformation and a reflection dump from
' GetObjectInformation, then writes, and its file and mail errors are swallowed.
Imports System.IO
Imports System.Collections.Generic
Imports System.Collections
Imports System.Reflection
Imports System.Net.Mail

''' <summary>
''' Only Shared members exist, so there is a single log configuration per application domain rather
''' than one per instance.
''' </summary>
Public Class Logger

#Region "Const"
#End Region
#Region "Enum LEVEL"
    ''' <summary>
    ''' The numeric values define the severity order. Out compares them with &gt;, so new levels
    ''' must keep rising numbers.
    ''' </summary>
    Public Enum LEVEL
        ''' <summary>デバッグレベル</summary>
        DEBUG = 0
        ''' <summary>インフォメーション</summary>
        INFO = 1
        ''' <summary>ワーニング</summary>
        WARN = 2
        ''' <summary>エラー</summary>
        [ERROR] = 3
    End Enum
#End Region
#Region "Dimension Field"
    ''' <summary>
    ''' The threshold. Entries below it are dropped; DEBUG, the lowest, lets everything through.
    ''' </summary>
    Private Shared m_logOutLevel As LEVEL = LEVEL.DEBUG
    ''' <summary>
    ''' Raised for each entry that passes the filters, with the finished text. Handlers run on the
    ''' logging thread before the file write.
    ''' </summary>
    Public Shared Event LogOutput(lv As LEVEL, message As String)
    ''' <summary>
    ''' A master switch. When False, Out returns without raising the event, writing the file or
    ''' sending mail.
    ''' </summary>
    Private Shared m_allowLogOut As Boolean = True
    Private Shared m_allowLogConsoleOut As Boolean = True
    ''' <summary>
    ''' Used as the append target on every entry. If the folder cannot be written to, the entry
    ''' reaches only the event handlers.
    ''' </summary>
    Private Shared m_logFilePath As String = "C:\Logger.log"
    ''' <summary>
    ''' Each template is loaded from resources when the type initializes. It is passed to
    ''' String.Format, with the quoted timestamp as {0} and the quoted message as {1}.
    ''' </summary>
    Private Shared m_Log_DEBUG_Template As String = My.Resources.Log_DEBUG_Template
    Private Shared m_Log_INFO_Template As String = My.Resources.Log_INFO_Template
    Private Shared m_Log_WARN_Template As String = My.Resources.Log_WARN_Template
    Private Shared m_Log_ERROR_Template As String = My.Resources.Log_ERROR_Template
    ''' <summary>エラーメールを送信するか？しないか？</summary>
    Private Shared m_errorMailSend As Boolean = False
    ''' <summary>SMTPホスト</summary>
    Private Shared m_errorMailsmtpHostName As String = String.Empty
    ''' <summary>宛先メールアドレスリスト</summary>
    Private Shared m_errorMailtoAddressList As IList(Of String) = Nothing
    ''' <summary>送信元メールアドレス</summary>
    Private Shared m_errorMailfromAddress As String = String.Empty
    ''' <summary>メールの件名</summary>
    Private Shared m_errorMailsubject As String = "障害通知"
    ''' <summary>匿名アカウントを使用するか？</summary>
    Private Shared m_errorMailuseDefaultCredentials As Boolean = False
    ''' <summary>SMTPユーザー名</summary>
    Private Shared m_errorMailsmtpUserName As String = String.Empty
    ''' <summary>SMTPパスワード</summary>
    Private Shared m_errorMailsmtpPassword As String = String.Empty
    ''' <summary>メール本文にHTMLを許可するかどうか</summary>
    Private Shared m_errorMailisBodyHtml As Boolean = False
    ''' <summary>件名の文字エンコード</summary>
    Private Shared m_errorMailsubjectEncoding As String = "ISO-2022-JP"
    ''' <summary>本文の文字エンコード</summary>
    Private Shared m_errorMailbodyEncoding As String = "ISO-2022-JP"
    ''' <summary>配信通知オプション</summary>
    Private Shared m_errorMaildeliveryNotificationOptions As DeliveryNotificationOptions = DeliveryNotificationOptions.None
    ''' <summary>重要度</summary>
    Private Shared m_errorMailpriority As MailPriority = MailPriority.High
    ''' <summary>CCメールアドレスのリスト</summary>
    Private Shared m_errorMailccAddressList As IList(Of String) = Nothing
    ''' <summary>BCCメールアドレスのリスト</summary>
    Private Shared m_errorMailbccAddressList As IList(Of String) = Nothing
    ''' <summary>添付ファイル名のリスト</summary>
    Private Shared m_errorMailattachementFileNames As IList(Of String) = Nothing
    ''' <summary>SMTPポート番号</summary>
    Private Shared m_errorMailsmtpPort As Integer = 25
#End Region
#Region "Property"
    ''' <summary>
    ''' A change applies from the next Out call onward, for every caller.
    ''' </summary>
    Public Shared Property LogOutLevel() As LEVEL
        Get
            Return Logger.m_logOutLevel
        End Get
        Set(value As LEVEL)
            Logger.m_logOutLevel = value
        End Set
    End Property
    Public Shared Property AllowLogOut() As Boolean
        Get
            Return Logger.m_allowLogOut
        End Get
        Set(value As Boolean)
            Logger.m_allowLogOut = value
        End Set
    End Property
    Public Shared Property AllowLogConsoleOut() As Boolean
        Get
            Return Logger.m_allowLogConsoleOut
        End Get
        Set(value As Boolean)
            Logger.m_allowLogConsoleOut = value
        End Set
    End Property
    Public Shared Property LogFilePath() As String
        Get
            Return Logger.m_logFilePath
        End Get
        Set(value As String)
            Logger.m_logFilePath = value
        End Set
    End Property

    Public Shared Property Log_DEBUG_Template() As String
        Get
            Return m_Log_DEBUG_Template
        End Get
        Set(value As String)
            m_Log_DEBUG_Template = value
        End Set
    End Property
    Public Shared Property Log_INFO_Template() As String
        Get
            Return m_Log_INFO_Template
        End Get
        Set(value As String)
            m_Log_INFO_Template = value
        End Set
    End Property
    Public Shared Property Log_WARN_Template() As String
        Get
            Return m_Log_WARN_Template
        End Get
        Set(value As String)
            m_Log_WARN_Template = value
        End Set
    End Property
    Public Shared Property Log_ERROR_Template() As String
        Get
            Return m_Log_ERROR_Template
        End Get
        Set(value As String)
            m_Log_ERROR_Template = value
        End Set
    End Property

    ''' <summary>エラーメールを送信するか？しないか？</summary>
    Public Shared Property ErrorMailSend() As Boolean
        Get
            Return Logger.m_errorMailSend
        End Get
        Set(value As Boolean)
            Logger.m_errorMailSend = value
        End Set
    End Property
    ''' <summary>SMTPホスト</summary>
    Public Shared Property ErrorMailsmtpHostName() As String
        Get
            Return Logger.m_errorMailsmtpHostName
        End Get
        Set(value As String)
            Logger.m_errorMailsmtpHostName = value
        End Set
    End Property
    ''' <summary>宛先メールアドレスリスト</summary>
    Public Shared Property ErrorMailtoAddressList() As IList(Of String)
        Get
            ' The list reference is kept as it stands, so changes made to that list later are seen
            ' by the next error mail.
            Return Logger.m_errorMailtoAddressList
        End Get
        Set(value As IList(Of String))
            Logger.m_errorMailtoAddressList = value
        End Set
    End Property
    ''' <summary>送信元メールアドレス</summary>
    Public Shared Property ErrorMailfromAddress() As String
        Get
            Return Logger.m_errorMailfromAddress
        End Get
        Set(value As String)
            Logger.m_errorMailfromAddress = value
        End Set
    End Property
    ''' <summary>メールの件名</summary>
    Public Shared Property ErrorMailsubject() As String
        Get
            Return Logger.m_errorMailsubject
        End Get
        Set(value As String)
            Logger.m_errorMailsubject = value
        End Set
    End Property
    ''' <summary>匿名アカウントを使用するか？</summary>
    Public Shared Property ErrorMailuseDefaultCredentials() As Boolean
        Get
            Return Logger.m_errorMailuseDefaultCredentials
        End Get
        Set(value As Boolean)
            Logger.m_errorMailuseDefaultCredentials = value
        End Set
    End Property
    ''' <summary>SMTPユーザー名</summary>
    Public Shared Property ErrorMailsmtpUserName() As String
        Get
            Return Logger.m_errorMailsmtpUserName
        End Get
        Set(value As String)
            Logger.m_errorMailsmtpUserName = value
        End Set
    End Property
    ''' <summary>SMTPパスワード</summary>
    Public Shared Property ErrorMailsmtpPassword() As String
        Get
            Return Logger.m_errorMailsmtpPassword
        End Get
        Set(value As String)
            Logger.m_errorMailsmtpPassword = value
        End Set
    End Property
    ''' <summary>メール本文にHTMLを許可するかどうか</summary>
    Public Shared Property ErrorMailisBodyHtml() As Boolean
        Get
            Return Logger.m_errorMailisBodyHtml
        End Get
        Set(value As Boolean)
            Logger.m_errorMailisBodyHtml = value
        End Set
    End Property
    ''' <summary>件名の文字エンコード</summary>
    Public Shared Property ErrorMailsubjectEncoding() As String
        Get
            Return Logger.m_errorMailsubjectEncoding
        End Get
        Set(value As String)
            Logger.m_errorMailsubjectEncoding = value
        End Set
    End Property
    ''' <summary>本文の文字エンコード</summary>
    Public Shared Property ErrorMailbodyEncoding() As String
        Get
            Return Logger.m_errorMailbodyEncoding
        End Get
        Set(value As String)
            Logger.m_errorMailbodyEncoding = value
        End Set
    End Property
    ''' <summary>配信通知オプション</summary>
    Public Shared Property ErrorMaildeliveryNotificationOptions() As DeliveryNotificationOptions
        Get
            Return Logger.m_errorMaildeliveryNotificationOptions
        End Get
        Set(value As DeliveryNotificationOptions)
            Logger.m_errorMaildeliveryNotificationOptions = value
        End Set
    End Property
    ''' <summary>重要度</summary>
    Public Shared Property ErrorMailpriority() As MailPriority
        Get
            Return Logger.m_errorMailpriority
        End Get
        Set(value As MailPriority)
            Logger.m_errorMailpriority = value
        End Set
    End Property
    ''' <summary>CCメールアドレスのリスト</summary>
    Public Shared Property ErrorMailccAddressList() As IList(Of String)
        Get
            Return Logger.m_errorMailccAddressList
        End Get
        Set(value As IList(Of String))
            Logger.m_errorMailccAddressList = value
        End Set
    End Property
    ''' <summary>BCCメールアドレスのリスト</summary>
    Public Shared Property ErrorMailbccAddressList() As IList(Of String)
        Get
            Return Logger.m_errorMailbccAddressList
        End Get
        Set(value As IList(Of String))
            Logger.m_errorMailbccAddressList = value
        End Set
    End Property
    ''' <summary>添付ファイル名のリスト</summary>
    Public Shared Property ErrorMailattachementFileNames() As IList(Of String)
        Get
            Return Logger.m_errorMailattachementFileNames
        End Get
        Set(value As IList(Of String))
            Logger.m_errorMailattachementFileNames = value
        End Set
    End Property
    ''' <summary>SMTPポート番号</summary>
    Public Shared Property ErrorMailsmtpPort() As Integer
        Get
            Return Logger.m_errorMailsmtpPort
        End Get
        Set(value As Integer)
            Logger.m_errorMailsmtpPort = value
        End Set
    End Property
#End Region
#Region "Method"
    ''' <summary>
    ''' デバッグレベルのログ
    ''' </summary>
    ''' <param name="message">エラーメッセージ文字列</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Public Shared Sub DebugOut(ByVal message As String, Optional ByVal ex As Exception = Nothing, _
                               Optional ByVal obj As Object = Nothing, Optional ByVal name As String = "", Optional ByVal nest As Integer = 0)
        ' DebugOut, InfoOut, WarnOut and ErrorOut only fix the level; all filtering and output
        ' happen in Out.
        Out(LEVEL.DEBUG, message, ex, obj, name, nest)
    End Sub
    ''' <summary>
    ''' インフォメーションレベルのログ
    ''' </summary>
    ''' <param name="message">エラーメッセージ文字列</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Public Shared Sub InfoOut(ByVal message As String, Optional ByVal ex As Exception = Nothing, _
                              Optional ByVal obj As Object = Nothing, Optional ByVal name As String = "", Optional ByVal nest As Integer = 0)
        Out(LEVEL.INFO, message, ex, obj, name, nest)
    End Sub
    ''' <summary>
    ''' ワーニングレベルのログ
    ''' </summary>
    ''' <param name="message">エラーメッセージ文字列</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Public Shared Sub WarnOut(ByVal message As String, Optional ByVal ex As Exception = Nothing, _
                              Optional ByVal obj As Object = Nothing, Optional ByVal name As String = "", Optional ByVal nest As Integer = 0)
        Out(LEVEL.WARN, message, ex, obj, name, nest)
    End Sub
    ''' <summary>
    ''' エラーレベルのログ
    ''' </summary>
    ''' <param name="message">エラーメッセージ文字列</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Public Shared Sub ErrorOut(ByVal message As String, Optional ByVal ex As Exception = Nothing, _
                               Optional ByVal obj As Object = Nothing, Optional ByVal name As String = "", Optional ByVal nest As Integer = 0)
        Out(LEVEL.ERROR, message, ex, obj, name, nest)
    End Sub
    ''' <summary>
    ''' ログ出力
    ''' </summary>
    ''' <param name="lv">レベル</param>
    ''' <param name="message">エラーメッセージ文字列</param>
    ''' <param name="ex">例外オブジェクト</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Public Shared Sub Out(ByVal lv As LEVEL, ByVal message As String, Optional ByVal ex As Exception = Nothing, _
                               Optional ByVal obj As Object = Nothing, Optional ByVal name As String = "", Optional ByVal nest As Integer = 0)
        If AllowLogOut Then
            ' With LogOutLevel = WARN (2), an INFO (1) entry returns here, while WARN (2) and
            ' ERROR (3) go on.
            If LogOutLevel > lv Then
                Return
            End If
            Dim logWriteLine As String = String.Empty
            Dim errorWriteLine As String = String.Empty
            Dim objWriteLine As String = String.Empty

            Select Case lv
                Case LEVEL.DEBUG
                    logWriteLine = Log_DEBUG_Template
                Case LEVEL.INFO
                    logWriteLine = Log_INFO_Template
                Case LEVEL.WARN
                    logWriteLine = Log_WARN_Template
                Case LEVEL.ERROR
                    logWriteLine = Log_ERROR_Template
                ' Reached only by values outside the enum, such as CType(7, LEVEL). These use a
                ' bare "{0},{1}" layout.
                Case Else
                    logWriteLine = "{0},{1}"
            End Select
            ' A quote opens before the timestamp and another opens before the message. The quote
            ' that closes the message field is added only at the end, so the exception and object
            ' dumps below fall inside that same quoted field. Template "{0},{1}" with message abc
            ' gives "<timestamp>","abc, and later the closing quote.
            logWriteLine = String.Format(logWriteLine, """" & DateTime.Now.ToString("yyyy/MM/dd HH:mm:ss") & """", """" & message)
            ' Kept separately in errorWriteLine because the mail body uses only this exception
            ' report, not the message.
            If ex IsNot Nothing Then
                errorWriteLine = GetErrorInformation(ex)
                logWriteLine &= vbNewLine & errorWriteLine
            End If
            If obj IsNot Nothing Then
                ' nest controls how many property levels are expanded; 0 prints just this one
                ' object.
                objWriteLine = GetObjectInformation(obj, name, nest)
                logWriteLine &= vbNewLine & objWriteLine
            End If
            ' Closes the quoted message field that was opened in the format call above.
            logWriteLine &= """"
            ' Raised before the file write, so handlers receive the entry even when the file
            ' cannot be opened.
            RaiseEvent LogOutput(lv, logWriteLine)
            Try
                ' Opened in append mode with the ANSI default encoding, which creates the file if
                ' it is missing. It is reopened for every entry, so no handle stays open between
                ' calls.
                Using logWriter As StreamWriter = New StreamWriter(LogFilePath, True, System.Text.Encoding.Default)
                    Try
                        logWriter.WriteLine(logWriteLine)
                    Finally
                        If logWriter IsNot Nothing Then
                            logWriter.Close()
                        End If
                    End Try
                End Using
            Catch ex1 As Exception
                '無視
            End Try
            ' Mail goes out only when all three hold: an exception was passed, the level is ERROR,
            ' and ErrorMailSend is on. It uses the Shared mail settings as they are at that
            ' moment.
            If ex IsNot Nothing Then
                If lv = LEVEL.ERROR AndAlso ErrorMailSend Then
                    '失敗してもログ出力は続ける
                    Try
                        Mail.SendMail(ErrorMailsmtpHostName, ErrorMailtoAddressList, ErrorMailfromAddress, ErrorMailsubject, errorWriteLine, _
                                   ErrorMailuseDefaultCredentials, ErrorMailsmtpUserName, ErrorMailsmtpPassword, ErrorMailisBodyHtml, _
                                   ErrorMailbodyEncoding, ErrorMailsubjectEncoding, ErrorMaildeliveryNotificationOptions, ErrorMailpriority, _
                                   ErrorMailccAddressList, ErrorMailbccAddressList, ErrorMailattachementFileNames, ErrorMailsmtpPort)
                    Catch ex2 As Exception
                        '失敗しても何もしない
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' 例外情報をログ出力用にフォーマットします。
    ''' </summary>
    ''' <returns>例外情報をログ出力用にフォーマットした文字列</returns>
    Public Shared Function GetErrorInformation(ByVal ex As Exception) As String
        'コール元に返す文字列
        Dim detailMessage As String

        '捕捉された例外の階層（元は1から始まる）
        Dim exLevel As Integer = 1

        ' Collects the lines in memory, and the finished text is returned. A Nothing ex leaves it
        ' empty, so an empty string is returned.
        Dim printStreamWriter As IO.StringWriter = New IO.StringWriter

        Try

            With printStreamWriter

                '捕捉された例外が存在するとき
                If ex IsNot Nothing Then
                    ' Walks the InnerException chain from the outermost exception inward. Each
                    ' exception gets a block numbered from 1.
                    Dim targetException As Exception = ex

                    '捕捉された例外の内部例外まで順次取得
                    While targetException IsNot Nothing

                        '2番目以降は区切り文字をつける
                        If exLevel > 1 Then
                            ' Separates the blocks. An exception with one inner gives No:1, a line
                            ' of 50 equals signs, then No:2.
                            .WriteLine(StrDup(50, "="))
                        End If

                        '何番目？
                        .WriteLine("No:" & exLevel.ToString())
                        '例外クラスの名前
                        .WriteLine(targetException.GetType().Name.ToString())
                        'オブジェクト名またはアセンブリ名，エラー発生箇所
                        .WriteLine("(呼び出しスタック)" & targetException.Source)
                        'エラーの内容
                        .WriteLine("(内部メッセージ  )" & targetException.Message)
                        'エラー発生メソッド
                        If Not IsNothing(targetException.TargetSite) Then
                            ' TargetSite can be Nothing, for example when the exception was never
                            ' thrown. The else branch prints a fixed text instead.
                            .WriteLine("(発生メソッド　　)" & targetException.TargetSite.Name)
                        Else
                            .WriteLine("(発生メソッド　　)不明です。")
                        End If
                        'スタックトレース
                        .WriteLine("(スタックトレース)" & targetException.StackTrace)

                        '追加情報
                        If Not IsNothing(targetException.Data) Then

                            Dim appendInfoMsg As String = String.Empty

                            ' Lists each entry of the exception's Data dictionary as Key/Value.
                            ' When Data is empty, the label is printed with an empty value.
                            For Each curDictionary As DictionaryEntry In targetException.Data
                                ' Puts a CRLF before every entry except the first, so the entries
                                ' join with line breaks and no leading blank line.
                                appendInfoMsg += IIf(appendInfoMsg <> String.Empty, vbCrLf, "").ToString()
                                appendInfoMsg += String.Format("　 Key：{0} Value：{1}", curDictionary.Key, curDictionary.Value)
                            Next

                            .WriteLine("(追加情報　　　　)" & appendInfoMsg)
                        Else
                            .WriteLine("(追加情報　　　　)追加情報はありません。")
                        End If

                        '内部エラーを取得する
                        targetException = targetException.InnerException
                        ' exLevel numbers the next block and also decides whether a separator is
                        ' written before it.
                        exLevel += 1

                    End While

                End If

            End With

            'コール元に返す文字列としてセットする
            detailMessage = printStreamWriter.ToString()

        Catch ex2 As Exception

            ' Any failure while formatting replaces the whole report with this fixed text plus the
            ' type name of the failure, so Out still gets a string to log.
            detailMessage = "例外情報の取得に失敗しました" & vbCrLf & ex2.GetType().Name.ToString()

        End Try

        Return detailMessage

    End Function

    ''' <summary>
    ''' オブジェクト情報をログ出力用にフォーマットします。
    ''' </summary>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前（ダンプ表示用)</param>
    ''' <param name="nest">検索する階層の深さ</param>
    ''' <returns>オブジェクト情報をログ出力用にフォーマットした文字列</returns>
    Private Shared Function GetObjectInformation(ByVal obj As Object, ByVal name As String, ByVal nest As Integer) As String
        ' A fresh writer per call, which GetObjectDump fills recursively.
        Dim printStreamWriter As IO.StringWriter = New IO.StringWriter
        GetObjectDump(printStreamWriter, obj, name, nest)
        Return printStreamWriter.ToString()
    End Function

    ''' <summary>
    ''' オブジェクトのダンプ表示
    ''' </summary>
    ''' <param name="writer">ダンプ結果を出力するStreamWriter</param>
    ''' <param name="obj">オブジェクト情報を取得したいインスタンス</param>
    ''' <param name="name">オブジェクトの名前</param>
    ''' <param name="nest">検索する階層の深さ</param>
    Private Shared Sub GetObjectDump(ByRef writer As IO.StringWriter, ByVal obj As Object, ByVal name As String, ByVal nest As Integer)
        ' Writes one line per visited object, showing the remaining depth, name, type name and
        ' ToString value. It then recurses into public instance properties and, for collections,
        ' into each element, lowering nest by one per level. This depth is the only limit, so
        ' cyclic object graphs still end.
        With writer
            If obj IsNot Nothing Then
                .WriteLine(String.Format("(プロパティ[{0}]){1} As {2} = {3}", nest.ToString, name, obj.GetType().Name, obj))
                ' Value types are printed on one line and never expanded, and neither is anything
                ' at nest 0. A String at nest > 0 is a reference type and IEnumerable, so its
                ' properties and each character get their own lines.
                If nest > 0 AndAlso Not TypeOf obj Is ValueType Then
                    Try
                        Dim pis As System.Reflection.PropertyInfo()
                        Dim pi As System.Reflection.PropertyInfo
                        pis = obj.GetType().GetProperties(BindingFlags.Instance Or BindingFlags.Public)
                        For Each pi In pis
                            ' Properties that take index arguments cannot be read without
                            ' arguments, so only their names are reported.
                            If pi.GetIndexParameters.Length = 0 Then
                                GetObjectDump(writer, pi.GetValue(obj, Nothing), pi.Name, nest - 1)
                            Else
                                .WriteLine(String.Format("{0} はインデックス付きプロパティなので取得できません", pi.Name))
                            End If
                        Next
                        ' Elements are named name[i] with a running index. With nest = 1, a list
                        ' named xs holding "a" prints xs, then its properties, then xs[0] As
                        ' String = a, all at depth 0.
                        If TypeOf obj Is IEnumerable Then
                            Dim i As Integer = 0
                            Dim o As Object
                            For Each o In DirectCast(obj, IEnumerable)
                                If o IsNot Nothing Then
                                    GetObjectDump(writer, o, String.Format("{0}[{1}]", name, i), nest - 1)
                                Else
                                    ' A Nothing element is printed directly with the lowered
                                    ' depth, because the recursive call would not know its index
                                    ' name.
                                    .WriteLine(String.Format("(プロパティ[{0}]){1} = Nothing", (nest - 1).ToString, String.Format("{0}[{1}]", name, i)))
                                End If
                                i += 1
                            Next
                        End If
                    Catch ex As Exception
                        '読めない上に分からないものは続行できないため
                    End Try
                End If
            Else
                ' A Nothing value, either the root or a property, is shown as Nothing with the
                ' depth it would have had.
                .WriteLine(String.Format("(プロパティ[{0}]){1} = Nothing", nest.ToString, name))
            End If
        End With

    End Sub
#End Region
End Class
