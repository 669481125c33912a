Imports System.IO
Imports VALDAVEX.Utilities
Imports VALDAVEX.Business.Ralvovik

''' <summary>
''' アプリケーション共通処理コントローラ。The settings (edition, both database files, the document
''' types and their template paths) live in DocOutputSetting.xml beside DocOutput.exe; the current
''' edition's database decides the edition class (B7DataCommon, C6DataCommon, ...) that gives the SQL.
''' </summary>
Public Class clsDocOutPutCommon

    ''' <summary>ソフト種類 (ComboBox5 の項目順)</summary>
    Public Enum EnumSoftMode
        売買 = 0
        賃貸 = 1
    End Enum

    ''' <summary>帳票の分類 (Main の Tag 値)</summary>
    Public Enum EnumListCategory
        契約書 = 0
        重説 = 1
        承諾書 = 2
        報告書 = 3
    End Enum

    ''' <summary>業者情報 (システムINIの[Printer]セクション)</summary>
    Public Structure CompanySetting
        ''' <summary>
        ''' Company returns a copy of this structure, so a caller changes the stored setting only by
        ''' assigning a whole new CompanySetting, not by setting one field through Company.
        ''' </summary>
        Public strIniCompany As String
        Public strIniAddress As String
        Public strIniLicense As String
        Public strIniTel As String
        Public strIniURL As String
        Public strIniEmail As String
        Public strIniFax As String
    End Structure

    ''' <summary>
    ''' Looked up beside the assembly that holds this class (see _settingFile), not in the current
    ''' directory.
    ''' </summary>
    Private Const SETTING_FILE As String = "DocOutputSetting.xml"
    ''' <summary>
    ''' Passed as the root on every XMLProfile opened here, so every query in this class (SoftMode,
    ''' the database paths, the Type nodes) is read and written under the same root.
    ''' </summary>
    Private Const SETTING_ROOT As String = "DocOutput"
    ''' <summary>
    ''' Joined to the folder of the current database by SysCfgPsss, so the INI follows whichever
    ''' database SoftMode selects.
    ''' </summary>
    Private Const SYSTEM_INI As String = "SysCfg.ini"

    ''' <summary>
    ''' Assembly.Location gives the file of the loaded assembly, so the settings path does not
    ''' depend on the working directory the program was started from.
    ''' </summary>
    Private ReadOnly _settingFile As String = Path.Combine(Path.GetDirectoryName(GetType(clsDocOutPutCommon).Assembly.Location), SETTING_FILE)
    ' 帳票の種類とデザインファイルのパス (ソフト種類, 分類)
    Private ReadOnly _listNames(1, 3)() As String
    ''' <summary>
    ''' Indexed (mode, category) with the enum values, whose ranges 0-1 and 0-3 match the bounds;
    ''' each entry is parallel to the same entry of _listNames, with one path per name.
    ''' </summary>
    Private ReadOnly _listPaths(1, 3)() As String
    ''' <summary>
    ''' Set only in New, so later changes to the database paths do not change it.
    ''' </summary>
    Private ReadOnly _firstFlag As Boolean

    ''' <summary>
    ''' Chooses which database DBPass returns, and through DBName it also chooses the version class
    ''' and the SysCfg.ini folder.
    ''' </summary>
    Public Property SoftMode As EnumSoftMode
    ''' <summary>賃貸版データベースファイル</summary>
    Public Property ChintaiDBPass As String = String.Empty
    ''' <summary>売買版データベースファイル</summary>
    Public Property BaibaiDBPass As String = String.Empty
    Public Property Company As CompanySetting

    ''' <summary>
    ''' Reads SoftMode (売買 when absent), then the name/path lists of every mode and category, then
    ''' the two database paths; blnFirstFlag depends on the paths read last.
    ''' </summary>
    Public Sub New()
        Using xml As New XMLProfile(_settingFile, SETTING_ROOT)
            xml.XPathQuery = "SoftMode"
            SoftMode = CType(xml.GetInteger(EnumSoftMode.売買), EnumSoftMode)
            For Each mode As EnumSoftMode In [Enum].GetValues(GetType(EnumSoftMode))
                For Each category As EnumListCategory In [Enum].GetValues(GetType(EnumListCategory))
                    Dim names As New List(Of String)
                    Dim paths As New List(Of String)
                    ' Reads Type[1], Type[2], ... in turn until a Type has no Name, so a list ends
                    ' at its first gap; a missing Path becomes an empty string so names and paths
                    ' keep the same length.
                    Do
                        xml.XPathQuery = ListNode(mode, category, names.Count) & "/Name"
                        Dim name As String = xml.GetString(Nothing)
                        If name Is Nothing Then Exit Do
                        names.Add(name)
                        ' names.Count has already grown by one here, so paths.Count is the index
                        ' of the name just added: for the first entry, Name is read at index 0,
                        ' names.Count becomes 1, and Path is read at paths.Count = 0.
                        xml.XPathQuery = ListNode(mode, category, paths.Count) & "/Path"
                        paths.Add(xml.GetString(String.Empty))
                    Loop
                    ' Every (mode, category) pair gets an array, empty when that list has no
                    ' entries, so the List properties never return Nothing after construction.
                    _listNames(mode, category) = names.ToArray()
                    _listPaths(mode, category) = paths.ToArray()
                Next
            Next
        End Using
        ResetPassConfigration()
        ' True only when both paths are empty; a single configured edition is enough to make this
        ' False.
        _firstFlag = (ChintaiDBPass = String.Empty AndAlso BaibaiDBPass = String.Empty)
    End Sub

    ''' <summary>起動時の設定にデータベースのパスが無かった場合 True</summary>
    Public ReadOnly Property blnFirstFlag As Boolean
        Get
            Return _firstFlag
        End Get
    End Property

    ''' <summary>現在のソフト種類のデータベースファイル</summary>
    Public ReadOnly Property DBPass As String
        Get
            ' Any mode other than 売買 gives the 賃貸 database.
            Return If(SoftMode = EnumSoftMode.売買, BaibaiDBPass, ChintaiDBPass)
        End Get
    End Property

    ''' <summary>データベースファイル名 (拡張子なし、例: B7ProDB)</summary>
    Public ReadOnly Property DBName As String
        Get
            ' e.g. a DBPass ending in "B7ProDB.mdb" gives "B7ProDB", which CreateProcessHelper
            ' maps to a class name.
            Return Path.GetFileNameWithoutExtension(DBPass)
        End Get
    End Property

    ''' <summary>現在のバージョンクラスのデータベースパスワード</summary>
    Public ReadOnly Property DBPassword As String
        Get
            ' Builds a new helper on every read; when the database name matches no version class
            ' the password is empty.
            Dim helper As clsDBCommon = CreateProcessHelper()
            Return If(helper Is Nothing, String.Empty, helper.DatabasePassword)
        End Get
    End Property

    ''' <summary>システムINI (データベースと同じフォルダの SysCfg.ini)</summary>
    Public ReadOnly Property SysCfgPsss As String
        Get
            Return Path.Combine(Path.GetDirectoryName(DBPass), SYSTEM_INI)
        End Get
    End Property

    ''' <summary>
    ''' Always the 売買 list, whatever SoftMode is; ListCategory_C gives the 賃貸 list.
    ''' </summary>
    Public ReadOnly Property ListCategory(ByVal category As EnumListCategory) As String()
        Get
            Return _listNames(EnumSoftMode.売買, category)
        End Get
    End Property

    Public ReadOnly Property ListCategory_C(ByVal category As EnumListCategory) As String()
        Get
            Return _listNames(EnumSoftMode.賃貸, category)
        End Get
    End Property

    ''' <summary>The array itself is returned, so Main writes a new path into it element by element.</summary>
    Public ReadOnly Property ListPath(ByVal category As EnumListCategory) As String()
        Get
            ' The array length is fixed when the settings are loaded, so existing entries can be
            ' changed but no entry can be added.
            Return _listPaths(EnumSoftMode.売買, category)
        End Get
    End Property

    Public ReadOnly Property ListPath_C(ByVal category As EnumListCategory) As String()
        Get
            Return _listPaths(EnumSoftMode.賃貸, category)
        End Get
    End Property

    ''' <summary>
    ''' 現在のデータベースのバージョンクラス (B7ProDB なら B7DataCommon)。該当するクラスが無ければ Nothing。
    ''' </summary>
    Public Function CreateProcessHelper() As clsDBCommon
        Return CreateProcessHelper(DBName)
    End Function

    Private Function CreateProcessHelper(ByVal databaseName As String) As clsDBCommon
        ' Removes "ProDB" and "SimDB", so "B7ProDB" gives "B7" and the type looked up is
        ' DocOutput.B7DataCommon in the assembly that defines clsDBCommon.
        Dim version As String = databaseName.Replace("ProDB", "").Replace("SimDB", "")
        Dim helperType As Type = GetType(clsDBCommon).Assembly.GetType("DocOutput." & version & "DataCommon")
        ' An empty version, an unknown type or one that is not a clsDBCommon all give Nothing and
        ' never throw.
        If version = String.Empty OrElse helperType Is Nothing OrElse Not GetType(clsDBCommon).IsAssignableFrom(helperType) Then
            Return Nothing
        End If
        ' The class must have a public parameterless constructor for CreateInstance to succeed.
        Return CType(Activator.CreateInstance(helperType), clsDBCommon)
    End Function

    ''' <summary>
    ''' データベースの接続チェック: the file must exist, be named for the edition (B 売買, C 賃貸) and
    ''' for a version class, open with that class's password, and hold a known series.
    ''' </summary>
    Public Function DBConnectCheck(ByVal edition As EnumSoftMode, ByVal file As String, ByRef report As String) As Boolean
        Try
            ' The helper is built from the file name before the existence check, but it is used
            ' only when the file exists.
            Dim databaseName As String = Path.GetFileNameWithoutExtension(file)
            Dim helper As clsDBCommon = CreateProcessHelper(databaseName)
            If Not IO.File.Exists(file) Then
                report = "データベースが見つかりません。"
            ElseIf Not databaseName.StartsWith(If(edition = EnumSoftMode.売買, "B", "C"), StringComparison.Ordinal) OrElse helper Is Nothing Then
                report = "選択した版のデータベースではありません。"
            Else
                ' The checker opens the file with the class's password; a file that does not open throws.
                Using checker As New SeriesChecker(file, helper.DatabasePassword)
                    ' A series of Unknown falls through to the unsupported message after the
                    ' checker is disposed.
                    If checker.Check() <> SeriesChecker.EnumSeriesApplication.Unknown Then
                        report = String.Empty
                        Return True
                    End If
                End Using
                report = "対応していないデータベースです。"
            End If
        Catch ex As Exception
            ' Any failure, including a file that will not open with the password, is logged, its
            ' message goes to report and the function returns False.
            Logger.WarnOut("[clsDocOutPutCommon][DBConnectCheck->Catch]", ex)
            report = ex.Message
        End Try
        Return False
    End Function

    ''' <summary>ソフト種類、データベースのパスと全てのデザインファイルのパスを書き込みます。</summary>
    Public Sub WriteConfigration()
        Using xml As New XMLProfile(_settingFile, SETTING_ROOT)
            ' SoftMode is written as its integer value, the same form that New reads with
            ' GetInteger.
            xml.XPathQuery = "SoftMode" : xml.SetInteger(SoftMode)
            xml.XPathQuery = "ChintaiDBPass" : xml.SetString(ChintaiDBPass)
            xml.XPathQuery = "BaibaiDBPass" : xml.SetString(BaibaiDBPass)
            For Each mode As EnumSoftMode In [Enum].GetValues(GetType(EnumSoftMode))
                For Each category As EnumListCategory In [Enum].GetValues(GetType(EnumListCategory))
                    Dim paths As String() = _listPaths(mode, category)
                    ' Only the Path of each existing Type node is rewritten; names are not
                    ' touched, and an empty list writes nothing.
                    For i As Integer = 0 To paths.Length - 1
                        xml.XPathQuery = ListNode(mode, category, i) & "/Path"
                        xml.SetString(paths(i))
                    Next
                Next
            Next
        End Using
    End Sub

    ''' <summary>両方のデータベースのパスを設定ファイルから読み直します。</summary>
    Public Sub ResetPassConfigration()
        Using xml As New XMLProfile(_settingFile, SETTING_ROOT)
            xml.XPathQuery = "ChintaiDBPass"
            ' A missing entry becomes an empty string, which is the value the first-run check
            ' tests for.
            ChintaiDBPass = xml.GetString(String.Empty)
            xml.XPathQuery = "BaibaiDBPass"
            BaibaiDBPass = xml.GetString(String.Empty)
        End Using
    End Sub

    ''' <summary>例: 売買/契約書/Type[1]</summary>
    Private Shared Function ListNode(ByVal mode As EnumSoftMode, ByVal category As EnumListCategory, ByVal index As Integer) As String
        ' Enums format as their names, and index + 1 is needed because XPath positions start at 1.
        Return String.Format("{0}/{1}/Type[{2}]", mode, category, index + 1)
    End Function

End Class
