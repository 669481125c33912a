Imports VALDAVEX.Utilities
Imports VALDAVEX.Business.Ralvovik

''' <summary>
''' The OleDb helpers and SeriesChecker on an SQLite file made from the schema.
''' </summary>
Public Class OleDbHelperTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own temporary folder, so every database file a test makes is new
    ''' and is removed again by Dispose.
    ''' </summary>
    Private ReadOnly _folder As New TempFolder()
    ''' <summary>
    ''' Holds the database path and password; the connection string it builds is also copied into
    ''' the shared OleDbDataHelper.ConnectionString, which some tests overwrite.
    ''' </summary>
    Private ReadOnly _builder As New OleDbConnectionStringBuildHelper()

    ''' <summary>
    ''' xUnit makes a new instance for each test, so this runs before every test: it creates a
    ''' database with one version row and vendor row 3, then points the shared helper at it.
    ''' </summary>
    Public Sub New()
        _builder.Database = TestDatabase.Create(_folder.File("B7ProDB.mdb"), TestDatabase.SERIES_RALVOVIK,
            "INSERT INTO バージョンマスタ VALUES (@series, '7', '')",
            "INSERT INTO 業者マスタ (業者番号, 業者名) VALUES (3, '山田不動産')")
        _builder.Password = "secret"
        ' Build runs after Database and Password are set so that the string it produces carries
        ' both; the next test shows Build(True) adding Share Exclusive.
        _builder.Build(False)
        OleDbDataHelper.ConnectionString = _builder.ConnectionString
    End Sub

    ''' <summary>
    ''' Deleting the folder also removes the extra database files that the series test creates in
    ''' it.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        _folder.Dispose()
    End Sub

    <Fact>
    Public Sub ConnectionStringNamesTheJetFile()
        Assert.Contains("Provider=Microsoft.Jet.OLEDB.4.0", _builder.ConnectionString)
        Assert.Contains("Data Source=" & _builder.Database, _builder.ConnectionString)
        Assert.Contains("Jet OLEDB:Database Password=secret", _builder.ConnectionString)
        ' Clearing the password and rebuilding removes the password entry entirely, not just its
        ' value.
        _builder.Password = ""
        _builder.Build(True)
        Assert.DoesNotContain("Password", _builder.ConnectionString)
        Assert.Contains("Share Exclusive", _builder.ConnectionString)
    End Sub

    <Fact>
    Public Sub QueriesAndCommandsRunOnTheFile()
        ' ExecuteQuery reports success as True, and SelectQuery returns the rows as a DataTable.
        Assert.True(OleDbDataHelper.ExecuteQuery("INSERT INTO 顧客マスタ (顧客番号, 氏名) VALUES (7, '鈴木 一郎')"))
        Dim table As DataTable = OleDbDataHelper.SelectQuery("SELECT * FROM 顧客マスタ WHERE 顧客番号 = 7")
        Assert.Equal("鈴木 一郎", table.Rows.Cast(Of DataRow)().Single()("氏名"))

        ' Failures are not swallowed: a missing table throws, and an empty command or an empty
        ' connection string is rejected with ArgumentException.
        Assert.ThrowsAny(Of Exception)(Function() OleDbDataHelper.SelectQuery("SELECT * FROM 無いテーブル"))
        Assert.Throws(Of ArgumentException)(Function() OleDbDataHelper.ExecuteQuery(""))
        OleDbDataHelper.ConnectionString = ""
        Assert.Throws(Of ArgumentException)(Function() OleDbDataHelper.SelectQuery("SELECT 1"))
        ' A connection string naming a file that does not exist fails once a query is run.
        OleDbDataHelper.ConnectionString = "Data Source=" & _folder.File("missing.mdb")
        Assert.ThrowsAny(Of Exception)(Function() OleDbDataHelper.SelectQuery("SELECT 1"))
    End Sub

    <Fact>
    Public Sub AdaptersTakeTransactionsAndAreDisposed()
        ' The test project sees System.Data's OleDb types too, so the stand-in's are reached late-bound.
        Dim oledb As Reflection.Assembly = GetType(OleDbDataHelper).Assembly
        ' The connection, adapter and command are made from the helper's own assembly so that
        ' their types match what OleDbTAHelper takes.
        Dim cn As Object = Activator.CreateInstance(oledb.GetType("System.Data.OleDb.OleDbConnection"), _builder.ConnectionString)
        cn.Open()
        Dim adapter As Object = Activator.CreateInstance(oledb.GetType("System.Data.OleDb.OleDbDataAdapter"), "SELECT * FROM 業者マスタ", cn)
        Dim insert As Object = cn.CreateCommand()
        insert.CommandText = "INSERT INTO 業者マスタ (業者番号, 業者名) VALUES (4, '確定')"
        ' SetTransaction takes a typed command array, so one is built from the command's runtime
        ' type instead of an Object array.
        Dim commands As Array = Array.CreateInstance(insert.GetType(), 1)
        commands.SetValue(insert, 0)
        Dim tx As Object = cn.BeginTransaction()
        ' One transaction is assigned to the adapter's select command and to each command in the
        ' array; the next two asserts check this by reference.
        OleDbTAHelper.SetTransaction(adapter, commands, tx)
        Assert.Same(tx, adapter.SelectCommand.Transaction)
        Assert.Same(tx, insert.Transaction)
        ' Running and committing here adds vendor 4 to vendor 3 from setup, which gives the count
        ' of 2 below.
        insert.ExecuteNonQuery()
        tx.Commit()

        ' The helper queries through the given open connection; the committed insert is kept after
        ' the connection is disposed.
        OleDbDataHelper.Connection = cn
        Assert.Equal(2, OleDbDataHelper.SelectQuery("SELECT * FROM 業者マスタ").Rows.Count)
        OleDbTAHelper.Dispose(adapter, cn, commands)
        ' Dispose accepts Nothing for all three arguments without throwing.
        OleDbTAHelper.Dispose(Nothing, Nothing, Nothing)
        ' Reading through the connection string after the connection was disposed still finds both
        ' rows, so the commit was kept.
        OleDbDataHelper.ConnectionString = _builder.ConnectionString
        Assert.Equal(2, OleDbDataHelper.SelectQuery("SELECT * FROM 業者マスタ").Rows.Count)
    End Sub

    <Fact>
    Public Sub SeriesAndVersionComeFromTheVersionTable()
        Dim seriesName As String
        Using checker As New SeriesChecker(_builder.Database, "")
            ' Check maps the series value in the version table to an enum member; this file was
            ' made with SERIES_RALVOVIK, so it gives dreamRalvovik.
            Assert.Equal(SeriesChecker.EnumSeriesApplication.dreamRalvovik, checker.Check())
            Assert.True(checker.IsSeries(SeriesChecker.EnumSeriesApplication.dreamRalvovik))
            ' The version joins the row's two version columns: '7' and '' give "7.0", and below ''
            ' and '5' give "0.5", so an empty part reads as 0.
            Assert.Equal("7.0", checker.GetVersion())
            seriesName = checker.GetSeriesName()
        End Using

        ' A second known series must get a different name, and neither name may be the unknown
        ' marker.
        Dim other As String = TestDatabase.Create(_folder.File("C6ProDB.mdb"), "KPNVKZ7QZLXH6DQ9D665", "INSERT INTO バージョンマスタ VALUES (@series, '', '5')")
        Dim unknown As String = TestDatabase.Create(_folder.File("C7ProDB.mdb"), "OTHER", "INSERT INTO バージョンマスタ VALUES (@series, '1', '2')")
        Dim otherName As String = New SeriesChecker(other, "").GetSeriesName()
        Assert.NotEqual(seriesName, otherName)
        Assert.DoesNotContain("不明", seriesName & otherName)
        Assert.Equal("0.5", New SeriesChecker(other, "").GetVersion())
        ' An unrecognised series gives Unknown from Check and the marker text from GetSeriesName,
        ' and a parameterless instance with FileName set works the same way.
        Assert.Equal(SeriesChecker.EnumSeriesApplication.Unknown, New SeriesChecker(unknown, "").Check())
        Assert.Equal("＜不明＞", New SeriesChecker() With {.FileName = unknown}.GetSeriesName())
        ' A missing file makes Check throw instead of returning Unknown.
        Assert.ThrowsAny(Of Exception)(Function() New SeriesChecker(_folder.File("none.mdb"), "").Check())
    End Sub
End Class
