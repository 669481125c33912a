Imports VALDAVEX.Utilities

''' <summary>
''' Logger settings and its event are shared. Each test instance points the log at its own file and
''' undoes the level, the mail flag and its handler in `Dispose`, so later tests start clean.
''' </summary>
Public Class LoggerTests
    Implements IDisposable

    Private ReadOnly _folder As New TempFolder()
    ''' <summary>
    ''' These are the lines raised through `LogOutput`, each stored as level:message.
    ''' </summary>
    Private ReadOnly _events As New List(Of String)

    Public Sub New()
        Logger.LogFilePath = _folder.File("test.log")
        Logger.LogOutLevel = Logger.LEVEL.DEBUG
        AddHandler Logger.LogOutput, AddressOf OnLogOutput
    End Sub

    Private Sub OnLogOutput(ByVal lv As Logger.LEVEL, ByVal message As String)
        _events.Add(lv.ToString() & ":" & message)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Without this, the shared event would keep calling a disposed instance whenever later
        ' tests log.
        RemoveHandler Logger.LogOutput, AddressOf OnLogOutput
        ' Resets the flag that the mail test turns on.
        Logger.ErrorMailSend = False
        Logger.LogOutLevel = Logger.LEVEL.DEBUG
        _folder.Dispose()
    End Sub

    <Fact>
    Public Sub LinesBelowTheLevelAreDropped()
        ' At WARN, INFO lines are dropped while WARN and ERROR lines are written.
        Logger.LogOutLevel = Logger.LEVEL.WARN
        Logger.InfoOut("ignored")
        Logger.WarnOut("kept")
        Logger.ErrorOut("failed", New InvalidOperationException("boom"))

        Dim lines As String = File.ReadAllText(Logger.LogFilePath)
        Assert.DoesNotContain("ignored", lines)
        ' Because the INFO line was dropped, the WARN line is the first in the file. Its fields
        ' are quoted and comma-separated: timestamp, level, message.
        Assert.Matches("^""\d{4}/\d\d/\d\d \d\d:\d\d:\d\d"",""WARN"",""kept""", lines)
        Assert.Contains("""ERROR"",""failed", lines)
        Assert.Contains("InvalidOperationException", lines)
        Assert.Contains("boom", lines)
        ' The event fires only for lines that pass the level, so there are two events, not three.
        Assert.Equal(2, _events.Count)
        Assert.StartsWith("WARN:", _events(0))
        Assert.StartsWith("ERROR:", _events(1))
    End Sub

    <Fact>
    Public Sub ObjectsAreDumpedToTheGivenDepth()
        ' The Uri is dumped under the name target to depth 1. The object itself appears at level
        ' [1] and its properties at level [0].
        Logger.DebugOut("dump", Nothing, New Uri("http://example.com/a"), "target", 1)
        Dim lines As String = File.ReadAllText(Logger.LogFilePath)
        Assert.Contains("(プロパティ[1])target As Uri = http://example.com/a", lines)
        Assert.Contains("(プロパティ[0])Host As String = example.com", lines)
    End Sub

    <Fact>
    Public Sub ErrorsWithAnExceptionAreMailed()
        ' The listener supplies a local port for the mail that the logger sends.
        Using smtp As New SmtpListener()
            Logger.ErrorMailSend = True
            Logger.ErrorMailsmtpHostName = "127.0.0.1"
            Logger.ErrorMailsmtpPort = smtp.Port
            Logger.ErrorMailfromAddress = "app@example.com"
            Logger.ErrorMailtoAddressList = New List(Of String) From {"admin@example.com"}

            ' A warning with an exception is not mailed; an error is.
            Logger.WarnOut("warned", New Exception("not mailed"))
            Logger.ErrorOut("failed", New Exception("mailed boom"))

            ' Waits up to 10000 ms. A null result means no message arrived.
            Dim dialogue As String = smtp.WaitForMessage(10000)
            Assert.NotNull(dialogue)
            Assert.Contains("RCPT TO:<admin@example.com>", dialogue)
            Assert.Contains("mailed boom", dialogue)
            ' Only the ERROR line's exception is mailed; the warning's is not.
            Assert.DoesNotContain("not mailed", dialogue)
        End Using
    End Sub
End Class
