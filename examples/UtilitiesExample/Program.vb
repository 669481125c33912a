Imports VALDAVEX.Utilities

''' <summary>
''' Usage: mono UtilitiesExample.exe database-file smtp-host smtp-port
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "utilities-example")
        ' CreateDirectory does nothing if the folder already exists, so the example can be run
        ' more than once.
        IO.Directory.CreateDirectory(folder)

        ' INI と XML の設定
        Using ini As New IniProfile(IO.Path.Combine(folder, "example.ini"))
            ' Section and key are set first, because SetString and GetString use whatever the
            ' profile currently holds.
            ini.ApplicationName = "Init" : ini.KeyName = "Port1"
            ini.SetString("COM1")
            Console.WriteLine("INI [Init] Port1 = " & ini.GetString(""))
        End Using
        Using xml As New XMLProfile(IO.Path.Combine(folder, "example.xml"), "Config")
            xml.XPathQuery = "Db/Server"
            xml.SetString("localhost")
            ' Reads back the value just written through the same profile.
            Console.WriteLine("XML Db/Server = " & xml.GetString(""))
        End Using

        ' ログ
        Logger.LogFilePath = IO.Path.Combine(folder, "example.log")
        Logger.InfoOut("example started")
        Console.WriteLine("Log: " & IO.File.ReadAllText(Logger.LogFilePath))

        ' データベース
        Dim builder As New OleDbConnectionStringBuildHelper() With {.Database = args(0)}
        ' False gives a Share Deny None connection, and with no Password set the password entry is
        ' left out of the connection string.
        builder.Build(False)
        ' Set before SelectQuery, because the query builds its connection from this shared string.
        OleDbDataHelper.ConnectionString = builder.ConnectionString
        For Each row As DataRow In OleDbDataHelper.SelectQuery("SELECT * FROM バージョンマスタ").Rows
            Console.WriteLine("バージョンマスタ: " & String.Join(", ", row.ItemArray))
        Next

        ' メール (mono has no default credentials, so anonymous sending is asked for)
        Mail.SendMail(args(1), "to@example.com", "from@example.com", "Utilities example", "Sent by the utilities example.", False, smtpPort:=CInt(args(2)))
        Console.WriteLine("Mail sent through " & args(1) & ":" & args(2))
    End Sub

End Module
