' Sends a single mail through SmtpClient. One overload takes a list of To addresses and the other
' takes a single address, which it wraps in a one-element list before delegating. The list
' overload first builds the whole MailMessage (addresses, attachments, encodings, flags, subject
' and body), then creates the client and sends. A Finally block disposes the attachments, message
' and client whether building or sending fails. Address or attachment errors surface as exceptions
' from the framework constructors.
Imports System.Net.Mail
Imports System.Collections.Generic

''' <summary>
''' All members are Shared and the class keeps no state between sends.
''' </summary>
Public Class Mail

#Region "Constant"
#End Region

#Region "Enum"
#End Region

#Region "Field"
#End Region

#Region "Property"
#End Region

#Region "Constructor"
#End Region

#Region "Method"

	''' <summary>
    ''' メールを送信します。
    ''' </summary>
	''' <param name="smtpHostName">SMTPサーバー</param>
    ''' <param name="toAddressList">TOに含めるメールアドレスの一覧</param>
    ''' <param name="fromAddress">FROMに含めるメールアドレス</param>
	''' <param name="subject">件名</param>
    ''' <param name="body">本文</param>
    ''' <param name="useDefaultCredentials">匿名の資格情報を使用して送信するか</param>
    ''' <param name="smtpUserName">SMTPの資格情報のユーザー名</param>
    ''' <param name="smtpPassword">SMTPの資格情報のパスワード</param>
	''' <param name="isBodyHtml">本文にHTMLを許可するかどうか</param>
    ''' <param name="bodyEncoding">本文の文字エンコード</param>
	''' <param name="subjectEncoding">件名の文字エンコード</param>
    ''' <param name="deliveryNotificationOptions">配信通知オプション</param>
    ''' <param name="priority">重要度</param>
    ''' <param name="ccAddressList">CCに含めるメールアドレスの一覧</param>
    ''' <param name="bccAddressList">BCCに含めるメールアドレスの一覧</param>
    ''' <param name="attachementFileNames">添付ファイル名の一覧</param>
    ''' <param name="smtpPort">SMTPポート</param>
	''' <exception cref="System.FormatException">
    ''' toAddressList、ccAddressList、bccAddressList、の値の何れかがRFC822のグループをサポートしているが、
    ''' 「引用符で囲まれた文字列」、「カンマの抜け」、「不当な要素」の何れかがある際に発生します。
    ''' </exception>
	''' <exception cref="System.ArgumentException">
	''' fromAddressの値が空の場合に発生します。
	''' </exception>
	''' <exception cref="System.ArgumentNullException">fromAddressの値がnullである場合に発生します。</exception>
    Public Shared Sub SendMail(ByVal smtpHostName As String, _
	                           ByVal toAddressList As IList(Of String), _
	                           ByVal fromAddress As String, _
                               ByVal subject As String, _
                               ByVal body As String, _
                               Optional ByVal useDefaultCredentials As Boolean = True, _
                               Optional ByVal smtpUserName As String = "", _
                               Optional ByVal smtpPassword As String = "", _
							   Optional ByVal isBodyHtml As Boolean = False, _
							   Optional ByVal bodyEncoding As String = "ISO-2022-JP", _
                               Optional ByVal subjectEncoding As String = "ISO-2022-JP", _
							   Optional ByVal deliveryNotificationOptions As DeliveryNotificationOptions = DeliveryNotificationOptions.None, _
							   Optional ByVal priority As MailPriority = MailPriority.Normal, _
							   Optional ByVal ccAddressList As IList(Of String) = Nothing, _
                               Optional ByVal bccAddressList As IList(Of String) = Nothing, _
                               Optional ByVal attachementFileNames As IList(Of String) = Nothing, _
							   Optional ByVal smtpPort As Integer = 25)

        Dim message As MailMessage = New MailMessage
        ' Left Nothing until the message is fully built, so the Finally block can tell whether a
        ' client was created.
        Dim smtp As SmtpClient = Nothing
        Try
            With message
                'アドレスの設定
                setAddressCollection(.To, toAddressList)
                ' Parsed here. A malformed or missing sender stops the send before any client is
                ' created.
                message.From = New MailAddress(fromAddress)
                ' CC and BCC are optional; a Nothing or empty list adds nobody.
                setAddressCollection(.CC, ccAddressList)
                setAddressCollection(.Bcc, bccAddressList)

                '添付ファイル名の設定
                setAttachmentCollection(.Attachments, attachementFileNames)

                '各種設定
                .SubjectEncoding = System.Text.Encoding.GetEncoding(subjectEncoding)
                ' Both encodings are looked up by name, so an unknown name throws
                ' ArgumentException before sending. ISO-2022-JP is the default for both.
                .BodyEncoding = System.Text.Encoding.GetEncoding(bodyEncoding)
				.IsBodyHtml = isBodyHtml
				.DeliveryNotificationOptions = deliveryNotificationOptions
                .Priority = priority
                .Subject = subject
                .Body = body
            End With

            ' Created only after the message has been fully built, so any earlier exception leaves
            ' smtp as Nothing.
            smtp = New SmtpClient

            With smtp
                .Host = smtpHostName
                .Port = smtpPort
                ' The logged-on account's credentials are used when this is True. When it is
                ' False, the explicit user name and password below are used.
                .UseDefaultCredentials = useDefaultCredentials
                If Not useDefaultCredentials Then
                    .Credentials = New Net.NetworkCredential(smtpUserName, smtpPassword)
                End If
                ' Sends synchronously; SMTP failures reach the caller as exceptions after the
                ' Finally block runs.
                .Send(message)
            End With
        Finally
            ' The attachments keep their files open until they are disposed, whether or not the send
            ' succeeded; mono's MailMessage.Dispose leaves them open, so they are disposed here too.
            message.Attachments.Dispose()
            ' Runs after the attachments are disposed and releases the rest of the message.
            message.Dispose()
            ' The check is needed because the message-building steps above can throw before the
            ' client exists.
            If smtp IsNot Nothing Then smtp.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' メールを送信します。
    ''' </summary>
	''' <param name="smtpHostName">SMTPサーバー</param>
    ''' <param name="toAddress">TOに含めるメールアドレス</param>
    ''' <param name="fromAddress">FROMに含めるメールアドレス</param>
	''' <param name="subject">件名</param>
    ''' <param name="body">本文</param>
    ''' <param name="useDefaultCredentials">匿名の資格情報を使用して送信するか</param>
    ''' <param name="smtpUserName">SMTPの資格情報のユーザー名</param>
    ''' <param name="smtpPassword">SMTPの資格情報のパスワード</param>
	''' <param name="isBodyHtml">本文にHTMLを許可するかどうか</param>
    ''' <param name="bodyEncoding">本文の文字エンコード</param>
	''' <param name="subjectEncoding">件名の文字エンコード</param>
	''' <param name="deliveryNotificationOptions">配信通知オプション</param>
    ''' <param name="priority">重要度</param>
    ''' <param name="ccAddressList">CCに含めるメールアドレスの一覧</param>
    ''' <param name="bccAddressList">BCCに含めるメールアドレスの一覧</param>
    ''' <param name="attachementFileNames">添付ファイル名の一覧</param>
    ''' <param name="smtpPort">SMTPポート</param>
	''' <exception cref="System.FormatException">
    ''' toAddress、ccAddressList、bccAddressList、の値の何れかがRFC822のグループをサポートしているが、
    ''' 「引用符で囲まれた文字列」、「カンマの抜け」、「不当な要素」の何れかがある際に発生します。
    ''' </exception>
	''' <exception cref="System.ArgumentException">
	''' fromAddressの値が空の場合に発生します。
	''' </exception>
	''' <exception cref="System.ArgumentNullException">fromAddressの値がnullである場合に発生します。</exception>
    Public Shared Sub SendMail(ByVal smtpHostName As String, _
                               ByVal toAddress As String, _
                               ByVal fromAddress As String, _
                               ByVal subject As String, _
                               ByVal body As String, _
                               Optional ByVal useDefaultCredentials As Boolean = True, _
                               Optional ByVal smtpUserName As String = "", _
                               Optional ByVal smtpPassword As String = "", _
							   Optional ByVal isBodyHtml As Boolean = False, _
							   Optional ByVal bodyEncoding As String = "ISO-2022-JP", _
							   Optional ByVal subjectEncoding As String = "ISO-2022-JP", _
							   Optional ByVal deliveryNotificationOptions As DeliveryNotificationOptions = DeliveryNotificationOptions.None, _
                               Optional ByVal priority As MailPriority = MailPriority.Normal, _
                               Optional ByVal ccAddressList As IList(Of String) = Nothing, _
                               Optional ByVal bccAddressList As IList(Of String) = Nothing, _
                               Optional ByVal attachementFileNames As IList(Of String) = Nothing, _
                               Optional ByVal smtpPort As Integer = 25)

        ' toAddress goes in as the only element, so Nothing or an empty string fails when
        ' MailAddress parses it, just as in the list overload.
        Dim list As List(Of String) = New List(Of String)
        list.Add(toAddress)

        SendMail(smtpHostName, list, fromAddress, subject, body, useDefaultCredentials, smtpUserName, smtpPassword, isBodyHtml, bodyEncoding, subjectEncoding, _
                 deliveryNotificationOptions, priority, ccAddressList, bccAddressList, attachementFileNames, smtpPort)

    End Sub

	''' <summary>
	''' メールアドレスをコレクションに追加します。
	''' </summary>
	''' <param name="addressCollection">追加するコレクション</param>
	''' <param name="addressList">追加するメールアドレスの一覧</param>
	''' <exception cref="System.FormatException">
	''' addressListの値がRFC822のグループをサポートしているが、
	''' 「引用符で囲まれた文字列」、「カンマの抜け」、「不当な要素」の何れかがある際に発生します。
	''' </exception>
	''' <exception cref="System.ArgumentException">
	''' addressListの値の何れかが空の場合に発生します。
	''' </exception>
	''' <exception cref="System.ArgumentNullException">addressListの値の何れかがnullである場合に発生します。</exception>
	Private Shared Sub setAddressCollection(ByVal addressCollection As System.Net.Mail.MailAddressCollection, _
	                           ByVal addressList As IList(Of String))

		' A Nothing collection or list, or a list with no entries, leaves the collection
		' unchanged.
		If addressCollection Is Nothing Then Exit Sub
		If addressList Is Nothing Then Exit Sub
		If addressList.Count < 1 Then Exit Sub

		Dim cnt As Integer
		' Each entry is parsed separately by MailAddress and added in list order. The first
		' invalid entry throws, and the entries before it stay added.
		For cnt = 0 To addressList.Count - 1
			addressCollection.Add(New MailAddress(addressList(cnt)))
		Next

	End Sub

    ''' <summary>
    ''' 添付ファイルをコレクションに追加します。
    ''' </summary>
    ''' <param name="attachementCollection">追加するコレクション</param>
    ''' <param name="attachementFileNames">添付ファイル名の一覧</param>
    ''' <exception cref="System.ArgumentNullException">attachementFileNamesの値の何れかがnullである場合に発生します。</exception>
    Private Shared Sub setAttachmentCollection(ByVal attachementCollection As System.Net.Mail.AttachmentCollection, _
                               ByVal attachementFileNames As IList(Of String))

        ' Same guards as the address helper: no list or an empty list adds no attachments.
        If attachementCollection Is Nothing Then Exit Sub
        If attachementFileNames Is Nothing Then Exit Sub
        If attachementFileNames.Count < 1 Then Exit Sub

        Dim cnt As Integer
        For cnt = 0 To attachementFileNames.Count - 1
            ' Files are attached by path in list order, and each stays open until the attachment
            ' collection is disposed.
            attachementCollection.Add(New Attachment(attachementFileNames(cnt)))
        Next

    End Sub


#End Region

End Class
