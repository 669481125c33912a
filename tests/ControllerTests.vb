Imports DocOutput
Imports VALDAVEX.Utilities

Public Class ControllerTests
    Inherits ProgramTestBase

    <Fact>
    Public Sub SettingsAreWrittenAndReadBack()
        ' With no settings written yet, a new controller reports its first run.
        Dim first As New clsDocOutPutCommon()
        Assert.True(first.blnFirstFlag)
        ' 重説 has two template slots. For 報告書, the _C name list and the _C path list have the same
        ' length.
        Assert.Equal(2, first.ListCategory(clsDocOutPutCommon.EnumListCategory.重説).Length)
        Assert.Equal(first.ListCategory_C(clsDocOutPutCommon.EnumListCategory.報告書).Length, first.ListPath_C(clsDocOutPutCommon.EnumListCategory.報告書).Length)

        first.SoftMode = clsDocOutPutCommon.EnumSoftMode.賃貸
        first.ChintaiDBPass = Folder.File("C7ProDB.mdb")
        first.ListPath_C(clsDocOutPutCommon.EnumListCategory.重説)(1) = Folder.File("重説.xls")
        first.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(0) = Folder.File("契約書.xls")
        ' WriteConfigration persists the mode, the database path and the template paths, and a new
        ' instance reads them back.
        first.WriteConfigration()

        Dim second As New clsDocOutPutCommon()
        Assert.False(second.blnFirstFlag)
        Assert.Equal(clsDocOutPutCommon.EnumSoftMode.賃貸, second.SoftMode)
        ' In 賃貸 mode, DBPass returns the 賃貸 path set above. The sales path was never set, so it
        ' reads as empty.
        Assert.Equal(Folder.File("C7ProDB.mdb"), second.DBPass)
        Assert.Equal("", second.BaibaiDBPass)
        Assert.Equal(Folder.File("重説.xls"), second.ListPath_C(clsDocOutPutCommon.EnumListCategory.重説)(1))
        Assert.Equal(Folder.File("契約書.xls"), second.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(0))
        ' Slots left unset come back as empty strings.
        Assert.Equal("", second.ListPath(clsDocOutPutCommon.EnumListCategory.重説)(0))

        ' Reloading takes back the paths but keeps the edition just chosen.
        second.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買
        second.BaibaiDBPass = "changed"
        second.ResetPassConfigration()
        Assert.Equal("", second.BaibaiDBPass)
        Assert.Equal(clsDocOutPutCommon.EnumSoftMode.売買, second.SoftMode)
    End Sub

    <Fact>
    Public Sub OnlyAKnownDatabaseOfTheEditionPasses()
        Dim controller As New clsDocOutPutCommon()
        Dim sales As String = CreateDatabase("B7ProDB.mdb")
        Dim rental As String = CreateDatabase("ClightSimDB.mdb")
        ' Each check overwrites report: it is cleared on success and holds a message on failure.
        Dim report As String = "x"

        Assert.True(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.売買, sales, report))
        Assert.Equal("", report)
        Assert.True(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.賃貸, rental, report))
        ' A database of the other edition fails.
        Assert.False(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.賃貸, sales, report))
        ' So does a file that this test never created.
        Assert.False(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.売買, Folder.File("B8ProDB.mdb"), report))
        ' A database made with a different second argument to CreateDatabase fails as well.
        Assert.False(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B6ProDB.mdb", "OTHER"), report))
        ' B4ProDB.mdb fails even though the same helper made it.
        Assert.False(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B4ProDB.mdb"), report))
        File.WriteAllText(Folder.File("B9ProDB.mdb"), "not a database")
        ' A plain text file fails too, and it leaves a message in report.
        Assert.False(controller.DBConnectCheck(clsDocOutPutCommon.EnumSoftMode.売買, Folder.File("B9ProDB.mdb"), report))
        Assert.NotEqual("", report)
    End Sub

    <Fact>
    Public Sub PrinterSectionIsReadFromTheSystemIni()
        Dim ini As String = Folder.File("SysCfg.ini")
        ' Spaces around the equals sign are trimmed, while the space inside a value is kept.
        File.WriteAllText(ini, "[Printer]" & vbCrLf & "Company=株式会社 東西不動産" & vbCrLf & "Tel = 03-1234-5678" & vbCrLf)
        Dim reader As New clsIniFileRead(ini)
        Assert.Equal("株式会社 東西不動産", reader("Printer", "Company", ""))
        Assert.Equal("03-1234-5678", reader("Printer", "Tel"))
        ' The third argument is returned when the key is missing. Without it, a missing section
        ' gives empty text.
        Assert.Equal("なし", reader("Printer", "Fax", "なし"))
        Assert.Equal("", reader("Other", "Company"))
    End Sub

    <Fact>
    Public Sub AccountLookupFindsTheOwnersAccounts()
        Dim controller As clsDocOutPutCommon = StartController(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B8ProDB.mdb"), "")
        Dim sql As clsDBCommon = controller.CreateProcessHelper()
        ' OleDbDataHelper.ConnectionString is shared, so every query that follows goes to the
        ' controller's database.
        OleDbDataHelper.ConnectionString = "Data Source=" & controller.DBPass

        Assert.Equal("himitsu", OleDbDataHelper.SelectQuery(sql.GetPassSQL(1)).Rows(0)("PassWord"))
        ' Listing 3 is archived: the current-listing query finds nothing, the archived one finds it.
        Assert.Equal(0, OleDbDataHelper.SelectQuery(sql.GetEstItemSQL(3, True)).Rows.Count)
        ' The owner number of the archived listing feeds the account query, which returns both of
        ' that owner's account IDs as Long values.
        Dim listing As DataRow = OleDbDataHelper.SelectQuery(sql.GetEstItemSQL(3, False)).Rows(0)
        Dim accounts As DataTable = OleDbDataHelper.SelectQuery(sql.GetAccountInfoByAgentNoSQL(CLng(listing("オーナーNo"))))
        Assert.Equal(New Object() {100L, 101L}, accounts.Rows.Cast(Of DataRow)().Select(Function(r) r("ID")).ToArray())
    End Sub
End Class
