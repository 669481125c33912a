Imports DocOutput
Imports NPOI.SS.UserModel
Imports VALDAVEX.Utilities

''' <summary>
''' Filling a template as the preview and save buttons do: the report control opens the template's
''' 帳票 sheet, clsCodeSubstitute replaces the keys, and the control writes the result.
''' </summary>
Public Class CodeSubstituteTests
    Inherits ProgramTestBase

    ''' <summary>
    ''' Writes a one-sheet template in which row i holds cells(i) in column i Mod 3. It runs the
    ''' substitution through the control of the chosen format and reads the same cells back, so
    ''' result(i) answers cells(i). A number at F1 must come back unchanged.
    ''' </summary>
    Private Function Fill(ByVal excelType As clsCodeSubstitute.EnumSpecificationExcel, ByVal cells As String(), ByVal estNo As Long, ByVal accountID As Long) As String()
        Dim controller As clsDocOutPutCommon = DocOutput.My.MyProject.Application.Controller
        ' Company keys are filled from these settings, not from the database.
        controller.Company = New clsDocOutPutCommon.CompanySetting With {.strIniCompany = "東西不動産", .strIniAddress = "東京都千代田区1-1", .strIniTel = "03-0000-1111"}
        Dim extension As String = If(excelType = clsCodeSubstitute.EnumSpecificationExcel.Xls, ".xls", ".xlsx")
        Dim template As String = Folder.File("template" & extension)
        Dim book As IWorkbook = If(excelType = clsCodeSubstitute.EnumSpecificationExcel.Xls, CType(New NPOI.HSSF.UserModel.HSSFWorkbook(), IWorkbook), New NPOI.XSSF.UserModel.XSSFWorkbook())
        Dim sheet As ISheet = book.CreateSheet("帳票")
        For i As Integer = 0 To cells.Length - 1
            ' The texts run down a diagonal over columns A to C, so keys are also found outside
            ' column A. For example, index 4 lands in row 5, column B.
            sheet.CreateRow(i).CreateCell(i Mod 3).SetCellValue(cells(i))
        Next
        sheet.GetRow(0).CreateCell(5).SetCellValue(42)
        Using stream As New FileStream(template, FileMode.Create)
            book.Write(stream)
        End Using

        ' The connection string is built from the database paths that StartController gave the
        ' controller.
        Dim builder As New OleDbConnectionStringBuildHelper() With {.Database = controller.DBPass, .Password = controller.DBPassword}
        builder.Build(False)
        Dim xls As New VBReport.XlsReportCtrl.XlsReportCtrl()
        Dim xlsx As New VBReport6.XlsxReportCtrl()
        ' Only this control gets the template. The other one never runs Start.File, so any read or
        ' write through it would throw.
        Dim report As VBReportCore.ReportCtrlBase = If(excelType = clsCodeSubstitute.EnumSpecificationExcel.Xls, CType(xls, VBReportCore.ReportCtrlBase), xlsx)
        report.FileName = template
        report.Start.File()
        ' The sheet name must match the one written above, or BeginPage throws.
        report.Page.Begin("帳票", "1-99999")
        Dim code As New clsCodeSubstitute() With {.ConnectionString = builder.ConnectionString, .EstNo = estNo, .CustNo = 5, .AccountID = accountID, .ExcelType = excelType}
        code.CodeSubstitueXlsx(xlsx, xls)
        report.Page.End()
        Dim output As String = Folder.File("output" & extension)
        ' Out.File saves the workbook and closes the control, so the output is read back through a
        ' fresh NPOI workbook.
        If excelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then xls.Out.File(output) Else xlsx.Out.File(output)

        Using stream As New FileStream(output, FileMode.Open)
            Dim result As ISheet = WorkbookFactory.Create(stream).GetSheet("帳票")
            Assert.Equal(42.0, result.GetRow(0).GetCell(5).NumericCellValue)
            Return Enumerable.Range(0, cells.Length).Select(Function(i) result.GetRow(i).GetCell(i Mod 3).StringCellValue).ToArray()
        End Using
    End Function

    <Fact>
    Public Sub SalesTemplateIsFilledAsXlsx()
        ' Sales mode with only the sales database. Listing 1 and account 101 select the data that
        ' is asserted below.
        StartController(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B6ProDB.mdb"), "")
        Dim filled As String() = Fill(clsCodeSubstitute.EnumSpecificationExcel.Xlsx, {
            "[[ %会社名% ]]", "住所：[[ %会社住所% ]] TEL [[ %会社Tel% ]]",
            "[[ %価格% ]]円", "[[ %価格8割% ]]", "[[ %価格万円% ]]万円",
            "[[ %和暦% ]][[ %和暦築年% ]]年[[ %和暦築月% ]]月", "[[ %借地期限和暦% ]][[ %借地期限年% ]]年[[ %借地期限月% ]]月",
            "[[ %物件名% ]] [[ %物件メモ% ]]", "[[ %地番住所2% ]] [[ %実測土地面積% ]]/[[ %公募土地面積% ]]", "[[ %幅員1% ]]m [[ %徒歩% ]]分[[ %バス% ]]",
            "[[ %元付業者名% ]]", "[[ %顧客名% ]] 様 [[ %住所% ]]", "[[ %銀行名% ]] [[ %口座種類% ]] [[ %口座番号% ]]",
            "[[ %不明なキー% ]]削除", "キーのないセル", "[[ %年月日% ]]"}, 1, 101)

        ' Unknown keys are removed and the text around them is kept. A cell without keys is
        ' untouched. Absent data leaves a gap, as in 昭和60年月 or the lone slash. 価格8割 is 35,000,000
        ' × 0.8 = 28,000,000, and 価格万円 is the price divided by 10,000.
        Assert.Equal({"東西不動産", "住所：東京都千代田区1-1 TEL 03-0000-1111",
                      "35,000,000円", "28,000,000", "3,500万円",
                      "昭和60年月", "令和12年4月",
                      "売土地A メモ改行", "1-2-3 123.40/", "4m 5分",
                      "元付不動産", "鈴木 一郎 様 東京都新宿区", "南北信金 当座 7654321",
                      "削除", "キーのないセル"}, filled.Take(15).ToArray())
        ' 年月日 depends on today, so only its shape is checked.
        Assert.Matches("^令和\d\d年\d\d月\d\d日$", filled(15))
    End Sub

    <Fact>
    Public Sub RentalTemplateIsFilledAsXlsFromAnArchivedListing()
        ' Rental mode with only the rental database.
        StartController(clsDocOutPutCommon.EnumSoftMode.賃貸, "", CreateDatabase("C7ProDB.mdb"))
        Dim filled As String() = Fill(clsCodeSubstitute.EnumSpecificationExcel.Xls, {
            "[[ %物件名% ]]", "[[ %賃料% ]]円", "[[ %管理費% ]]/[[ %共益費% ]]", "[[ %面積% ]]㎡",
            "[[ %和暦% ]][[ %和暦築年% ]]年[[ %和暦築月% ]]月", "[[ %諸費用名1% ]]", "[[ %価格% ]]", "[[ %口座種類% ]] [[ %口座名義% ]]"}, 5, 100)

        ' Missing fees leave both sides of the slash empty, and 価格 gives empty text in this
        ' edition.
        Assert.Equal({"コーポE", "50,000円", "/", "18.00㎡", "平成11年7月", "礼金", "", "普通 オオヤ タロウ"}, filled)
    End Sub
End Class
