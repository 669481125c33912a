Imports DocOutput

''' <summary>
''' A property database holding one listing of each kind, and the program's settings file, which
''' each test puts back as it found it.
''' </summary>
Public MustInherit Class ProgramTestBase
    Implements IDisposable

    Protected ReadOnly Folder As New TempFolder()
    ''' <summary>
    ''' The settings file sits in the folder of the assembly that defines clsDocOutPutCommon;
    ''' `WriteConfigration` in `StartController` and in the form tests writes to it.
    ''' </summary>
    Private ReadOnly _settingFile As String = Path.Combine(Path.GetDirectoryName(GetType(clsDocOutPutCommon).Assembly.Location), "DocOutputSetting.xml")
    ''' <summary>
    ''' A field initializer reads the contents when the instance is built, before any test body
    ''' runs, so `Dispose` can put them back. If the file is absent, `ReadAllText` throws and the
    ''' test class cannot be constructed.
    ''' </summary>
    Private ReadOnly _settings As String = File.ReadAllText(_settingFile)

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The settings are restored before the folder is removed. A test that fails part-way still
        ' leaves the settings file as it was, even though its database paths pointed into the
        ' deleted folder.
        File.WriteAllText(_settingFile, _settings)
        Folder.Dispose()
    End Sub

    ''' <summary>
    ''' Listing 1 in B_物件 (with four roads), 2 in B_取扱物件, 3 in B_不要物件, 4 in T_取扱物件 and
    ''' 5 in T_不要物件; agent 10, owner 20 with accounts 100 and 101, customer 5.
    ''' </summary>
    Protected Function CreateDatabase(ByVal name As String, Optional ByVal series As String = TestDatabase.SERIES_RALVOVIK) As String
        ' These are the shared column lists for the B_ tables. Each VALUES tuple below must follow
        ' this order: for listing 1, 物件番号 1, 物件名 '売土地A', and so on through 元付業者No 10, 客付業者No 10
        ' and オーナーNo 20.
        Const B As String = " (物件番号, 物件名, 住所2, 地番, 価格, 借地期限年, 借地期限月, 西暦築年月, 計測方法, 土地面積, 徒歩, バス, メモ, 元付業者No, 客付業者No, オーナーNo) VALUES "
        ' T_ listings carry rent and area columns instead of the sale columns. Their last three
        ' values name agent 10, agent 10 and owner 20, as in the B_ rows.
        Const T As String = " (物件番号, 物件名, 賃料, 共益費_管理費, 面積㎡, 西暦築年月, バス, メモ, 元付業者No, 客付業者No, オーナーNo) VALUES "
        ' Returns the path of the new database. Callers use it as an OLE DB data source or as a
        ' path written into the settings. `char(10)` joins a line break into listing 1's memo.
        Return TestDatabase.Create(Folder.File(name), series,
            "INSERT INTO バージョンマスタ VALUES (@series, '7', '1')",
            "INSERT INTO データパスマスタ VALUES (1, 'himitsu')",
            "INSERT INTO 業者マスタ VALUES (10, '元付不動産', '03-1111-2222', '03-1111-3333', 'moto@example.com', 'http://moto.example.com', '090-1111-2222')",
            "INSERT INTO 業者マスタ VALUES (20, '大家 太郎', '03-5555-6666', NULL, NULL, NULL, NULL)",
            "INSERT INTO 顧客マスタ VALUES (5, '鈴木 一郎', 'スズキ イチロウ', '160-0022', '東京都新宿区', '03-9999-0000')",
            "INSERT INTO 口座番号マスタ VALUES (100, 20, '東西銀行', '新宿支店', 0, '1234567', 'オオヤ タロウ')",
            "INSERT INTO 口座番号マスタ VALUES (101, 20, '南北信金', '本店', 1, '7654321', 'オオヤ タロウ')",
            "INSERT INTO B_物件" & B & "(1, '売土地A', '1-2-3', 1, 3500, 2030, 4, '1985/00', '実測', 123.4, 5, 0, 'メモ' || char(10) || '改行', 10, 10, 20)",
            "INSERT INTO B_取扱物件" & B & "(2, '売家B', '4-5', 0, 4800, 0, 0, '1990/00', '公募', 99.5, 12, 3, '', 10, 10, 20)",
            "INSERT INTO B_不要物件" & B & "(3, '売家C', '6', 0, 2000, 0, 0, '', '実測', 50, 0, 0, '', 10, NULL, 20)",
            "INSERT INTO T_取扱物件" & T & "(4, 'ハイツD', 80000, 3000, 25.5, '2001/10', 7, '', 10, 10, 20)",
            "INSERT INTO T_不要物件" & T & "(5, 'コーポE', 50000, 0, 18, '1999/07', 0, '', 10, 10, 20)",
            "INSERT INTO 接道 VALUES (1, 1, '公道', '有', '南', 4.0, 10.5), (1, 2, '私道', '無', '東', 3.5, 8), (1, 3, '公道', '無', '西', 6, 2), (1, 4, '公道', '無', '北', 2, 1)",
            "INSERT INTO 取扱物件接道 VALUES (2, 1, '公道', '有', '北', 5, 7)",
            "INSERT INTO 不要物件接道 VALUES (3, 1, '公道', '無', '南', 6, 9)",
            "INSERT INTO 取扱物件諸費用 VALUES (2, 1, '仲介手数料', 1650000), (4, 1, '敷金', 160000)",
            "INSERT INTO 不要物件諸費用 VALUES (3, 1, '登記費用', 200000), (5, 1, '礼金', 50000)")
    End Function

    ''' <summary>Makes the controller as MyApplication_Startup does, after the settings name the files.</summary>
    Protected Function StartController(ByVal mode As clsDocOutPutCommon.EnumSoftMode, ByVal baibai As String, ByVal chintai As String) As clsDocOutPutCommon
        ' A separate instance writes the file paths and mode first. The controller created next is
        ' a fresh `clsDocOutPutCommon`, which reads them back from the settings file.
        Dim settings As New clsDocOutPutCommon() With {.SoftMode = mode, .BaibaiDBPass = baibai, .ChintaiDBPass = chintai}
        settings.WriteConfigration()
        ' The controller is stored on the application before any form is built, so forms made
        ' later use it. It is also returned so tests can change its template lists.
        DocOutput.My.MyProject.Application.Controller = New clsDocOutPutCommon()
        Return DocOutput.My.MyProject.Application.Controller
    End Function
End Class
