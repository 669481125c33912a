Imports VALDAVEX.Utilities

Public Class MailTests

    <Fact>
    Public Sub MessageReachesTheServer()
        Using smtp As New SmtpListener()
            ' Mono's SmtpClient has no default (Windows) credentials, so anonymous sending is asked for.
            Mail.SendMail("127.0.0.1", "to@example.com", "from@example.com", "subject", "hello body", False,
                          ccAddressList:=New List(Of String) From {"cc@example.com"}, smtpPort:=smtp.Port)
            Dim dialogue As String = smtp.WaitForMessage(10000)
            Assert.NotNull(dialogue)
            Assert.Contains("MAIL FROM:<from@example.com>", dialogue)
            Assert.Contains("RCPT TO:<to@example.com>", dialogue)
            Assert.Contains("RCPT TO:<cc@example.com>", dialogue)
            Assert.Contains("hello body", dialogue)
        End Using
    End Sub

    <Fact>
    Public Sub BadArgumentsFailBeforeSending()
        Using smtp As New SmtpListener()
            Assert.Throws(Of ArgumentException)(Sub() Mail.SendMail("127.0.0.1", "to@example.com", "", "s", "b", smtpPort:=smtp.Port))
            Assert.Throws(Of FormatException)(Sub() Mail.SendMail("127.0.0.1", "not an address", "from@example.com", "s", "b", smtpPort:=smtp.Port))
            Assert.Null(smtp.WaitForMessage(200))
        End Using
    End Sub
End Class
