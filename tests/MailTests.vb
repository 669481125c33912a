Imports VALDAVEX.Utilities

Public Class MailTests

    ''' <summary>Fails while another handle, such as an attachment's, holds the file open.</summary>
    Private Sub AssertReleased(ByVal file As String)
        ' Opening with `FileShare.None` throws an `IOException` if any other handle is still open
        ' on the file, so returning normally shows that `SendMail` closed the attachment.
        Using New FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
        End Using
    End Sub

    <Fact>
    Public Sub MessageReachesTheServer()
        Using smtp As New SmtpListener(), folder As New TempFolder()
            Dim attachment As String = folder.File("memo.txt")
            File.WriteAllText(attachment, "attached")
            ' Mono's SmtpClient has no default (Windows) credentials, so anonymous sending is asked for.
            Mail.SendMail("127.0.0.1", "to@example.com", "from@example.com", "subject", "hello body", False,
                          ccAddressList:=New List(Of String) From {"cc@example.com"}, attachementFileNames:={attachment}, smtpPort:=smtp.Port)
            ' The attachment must be released as soon as `SendMail` returns, before the server's
            ' dialogue is read.
            AssertReleased(attachment)
            Dim dialogue As String = smtp.WaitForMessage(10000)
            Assert.NotNull(dialogue)
            Assert.Contains("MAIL FROM:<from@example.com>", dialogue)
            Assert.Contains("RCPT TO:<to@example.com>", dialogue)
            ' The CC address gets its own RCPT TO command, next to the main recipient's.
            Assert.Contains("RCPT TO:<cc@example.com>", dialogue)
            Assert.Contains("hello body", dialogue)
        End Using
    End Sub

    <Fact>
    Public Sub BadArgumentsFailBeforeSending()
        Using smtp As New SmtpListener(), folder As New TempFolder()
            ' An empty sender throws `ArgumentException`, and a malformed recipient throws
            ' `FormatException`, without any connection to the listener.
            Assert.Throws(Of ArgumentException)(Sub() Mail.SendMail("127.0.0.1", "to@example.com", "", "s", "b", smtpPort:=smtp.Port))
            Assert.Throws(Of FormatException)(Sub() Mail.SendMail("127.0.0.1", "not an address", "from@example.com", "s", "b", smtpPort:=smtp.Port))
            Dim attachment As String = folder.File("memo.txt")
            File.WriteAllText(attachment, "attached")
            ' An unknown body encoding name fails after the attachment is given, and the file must
            ' still be released afterwards.
            Assert.Throws(Of ArgumentException)(Sub() Mail.SendMail("127.0.0.1", "to@example.com", "from@example.com", "s", "b", bodyEncoding:="no-such-encoding", attachementFileNames:={attachment}, smtpPort:=smtp.Port))
            AssertReleased(attachment)
            ' A short 200 ms wait is enough to show that none of the failed calls reached the
            ' server.
            Assert.Null(smtp.WaitForMessage(200))
        End Using
    End Sub
End Class
