' Fills placeholders of the form [[ %key% ]] in an open Excel report with values from the database
' and company settings. The caller sets the connection string, estate, customer and account
' numbers and the Excel type, then calls CodeSubstitueXlsx with the report controls. That method
' loads one estate, customer and account row, then scans every cell up to the sheet's used extent
' and rewrites only the cells that hold a placeholder. Each key is resolved by GetFixedData, which
' tries company settings, then estate, customer and account data, and uses the first source that
' claims the key.
Imports System.Data.OleDb
Imports System.Text.RegularExpressions

Public Class clsCodeSubstitute
    '変数
    Private _connectionString As String = String.Empty
    ''' <summary>
    ''' Helper from the application controller, created on each CodeSubstitueXlsx call;
    ''' GetEstCustAgentTableRow uses it to build the SQL for every query.
    ''' </summary>
    Private _dbc As clsDBCommon = Nothing

    'コード置換パラメータ
    Private _CompanyCategory() As String = {"会社住所", "会社名", "会社電話番号", "会社FAX番号", "会社免許"}

    'エクセルコントロール
    Private _xlsxreport As VBReport6.XlsxReportCtrl = Nothing
    ''' <summary>
    ''' Only the control that matches _ExcelType is read or written, so only that one has to be
    ''' non-null.
    ''' </summary>
    Private _xlsreport As VBReport.XlsReportCtrl.XlsReportCtrl = Nothing

    '置換する物件番号
    Private _EstNo As Long = 0
    ''' <summary>
    ''' These ids feed the queries in GetEstCustAgentTableRow and keep their values between calls
    ''' until the write-only properties set them again.
    ''' </summary>
    Private _CustNo As Long = 0
    Private _AccountID As Long = 0
    '置換用Dateテーブルrow
    Private _drEst As DataRow = Nothing
    ''' <summary>
    ''' Cached rows for key lookups; each stays Nothing when its query does not return exactly one
    ''' row, and the lookups then skip that source.
    ''' </summary>
    Private _drCust As DataRow = Nothing
    Private _drAccount As DataRow = Nothing
    'エクセルセルカウント
    Private _intCellColCount As Integer = 0
    ''' <summary>
    ''' Highest column and row index of used data, from GetMaxData; the scan loops include these
    ''' values.
    ''' </summary>
    Private _intCellRowCount As Integer = 0

    ''プロパティ
    Public WriteOnly Property ConnectionString() As String
        Set(ByVal Value As String)
            _connectionString = Value
        End Set
    End Property

    ''' <summary>
    ''' Like the other write-only properties, this has to be set before CodeSubstitueXlsx, which
    ''' reads the value while it loads its data.
    ''' </summary>
    Public WriteOnly Property EstNo() As Long
        Set(ByVal Value As Long)
            _EstNo = Value
        End Set

    End Property
    Public WriteOnly Property CustNo() As Long
        Set(ByVal Value As Long)
            _CustNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Defaults to Xls, so an xlsx report needs this set to Xlsx or its cells are read through the
    ''' xls control.
    ''' </summary>
    Private _ExcelType As EnumSpecificationExcel = EnumSpecificationExcel.Xls
    Public WriteOnly Property ExcelType() As EnumSpecificationExcel
        Set(ByVal Value As EnumSpecificationExcel)
            _ExcelType = Value
        End Set
    End Property

    Private _strFilePath As String = String.Empty
    Public WriteOnly Property strFilePath() As String
        Set(ByVal Value As String)
            _strFilePath = Value
        End Set
    End Property
    Public WriteOnly Property AccountID() As Long
        Set(ByVal Value As Long)
            _AccountID = Value
        End Set
    End Property

    ''コンストラクタ
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Entry point: finds the sheet extent, loads the data rows, then visits every cell from (0,0)
    ''' to the maximum column and row and writes back only cells where SubStitueMain found a key.
    ''' Both controls are passed by reference but only stored; the type setting decides which one is
    ''' used.
    ''' </summary>
    Public Sub CodeSubstitueXlsx(ByRef oXlsxReportCtrl As VBReport6.XlsxReportCtrl, ByRef oXlsReportCtrl As VBReport.XlsReportCtrl.XlsReportCtrl)
        Dim iRow As Integer
        Dim iCol As Integer

        Dim blnReplaced As Boolean

        _xlsxreport = oXlsxReportCtrl
        _xlsreport = oXlsReportCtrl

        'データベース共通業務クラスのインスタンス作成
        _dbc = My.Application.Controller.CreateProcessHelper

        'エクセルの縦横セル数を取得
        GetWidthHeigtCellCount()

        Dim strCellData As String = String.Empty

        ''データを取得
        GetEstCustAgentTableRow()

        ' Loops run from 0 through the counts inclusive, so a reported size of 10 x 20 visits 11
        ' columns and 21 rows.
        For iRow = 0 To _intCellRowCount
            For iCol = 0 To _intCellColCount

                'エクセルセル文字列
                Select Case _ExcelType
                    Case EnumSpecificationExcel.Xls
                        ' An empty cell converts to an empty string, which SubStitueMain skips
                        ' without a lookup.
                        strCellData = CStr(_xlsreport.Pos(iCol, iRow).Value)
                        blnReplaced = SubStitueMain(strCellData)
                        ' Continue For moves to the next column, so a cell without a placeholder
                        ' is never rewritten and keeps its original value type and contents.
                        If Not blnReplaced Then
                            Continue For
                        End If
                        _xlsreport.Pos(iCol, iRow).Value = strCellData
                    Case EnumSpecificationExcel.Xlsx
                        strCellData = CStr(_xlsxreport.Pos(iCol, iRow).Value)
                        blnReplaced = SubStitueMain(strCellData)
                        If blnReplaced Then
                            _xlsxreport.Pos(iCol, iRow).Value = strCellData
                        End If
                End Select
            Next iCol
        Next iRow

        ' Clearing the cached rows makes the next call reload them, so rows from an earlier estate
        ' or customer are not reused.
        _drEst = Nothing
        _drCust = Nothing
        _drAccount = Nothing

    End Sub


#Region "メインの置換"
    'エクセルの縦横セル数を取得
    Private Sub GetWidthHeigtCellCount()
        Dim maxSize As Size

        ' With a type outside the two cases, maxSize stays at its default of 0 x 0 and only cell
        ' (0,0) is scanned.
        Select Case _ExcelType
            Case EnumSpecificationExcel.Xls
                maxSize = _xlsreport.GetMaxData(VBReport.XlsReportCtrl.xlPoint.xlMax_Full)
            Case EnumSpecificationExcel.Xlsx
                maxSize = _xlsxreport.GetMaxData(VBReport6.xlMaxEndPoint.xlMax_Full)
        End Select

        _intCellColCount = maxSize.Width
        _intCellRowCount = maxSize.Height
    End Sub

    'コード置換のメイン処理
    Private Function SubStitueMain(ByRef strData As String) As Boolean
        ' True once any placeholder is found, even if every lookup returns an empty string; the
        ' caller then writes the cell back with the placeholders removed.
        Dim bln置換対象 As Boolean = False

        '------------------------------------------------------------------------------------------------------------------------
        '対象文字列にキーが含まれているかどうか
        '------------------------------------------------------------------------------------------------------------------------
        Dim strTo As String = String.Empty

        Dim strFixedKey() As String = Nothing
        Dim strFrom As String
        '対象がある場合にする処理
        If strData <> String.Empty Then
            ' strFixedKey stays Nothing when the regex finds no key, which ends the check for this
            ' cell.
            GetFixedKey(strData, strFixedKey)
            If Not IsNothing(strFixedKey) Then
                ' A key that appears twice is listed twice; the first Replace changes every copy,
                ' so the second finds nothing to replace.
                For Each strFrom In strFixedKey
                    bln置換対象 = True
                    strTo = GetFixedData(strFrom)

                    '改行よけ
                    strTo = Replace(strTo, vbCr, "")
                    strTo = Replace(strTo, vbLf, "")

                    ' Replacement is plain text substitution inside the cell, e.g. "価格：[[ %価格%
                    ' ]]円" with a price of 1234.5 becomes "価格：12,345,000円".
                    strData = Replace(strData, strFrom, strTo)
                Next
            End If
        End If
        Return bln置換対象
    End Function

#End Region

#Region " DBコマンドテーブル 取得"
    '---------------------------------------------------------------------
    '　物件No入力用
    'スィッチが立っている場合は、PSTテーブルでかつ0の値で参照
    '---------------------------------------------------------------------
    Private Sub GetEstCustAgentTableRow()
        '物件テーブル取得
        Dim dtEx As New DataTable
        ' The customer row is loaded whatever the estate query returns, so customer keys still
        ' resolve when no estate is found.
        Using daEx As New OleDbDataAdapter(_dbc.GetCustItemSQL(_CustNo), _connectionString)
            '検索実行
            daEx.Fill(dtEx)
        End Using

        If dtEx.Rows.Count = 1 Then
            _drCust = dtEx.Rows(0)
        End If

        '解放
        dtEx.Dispose()

        Dim dt As New DataTable
        '最新物件参照  
        Using da As New OleDbDataAdapter(_dbc(_EstNo, True), _connectionString)
            '検索実行
            da.Fill(dt)
        End Using

        ' The estate is looked up first with the True flag; only if that does not give exactly one
        ' row is the False query tried.
        If dt.Rows.Count = 1 Then
            _drEst = dt.Rows(0)
        Else
            ' This fill adds to the same table as the first one, so _drEst is set only when both
            ' queries together leave exactly one row.
            Using da As New OleDbDataAdapter(_dbc(_EstNo, False), _connectionString)
                '検索実行
                da.Fill(dt)
            End Using

            If dt.Rows.Count = 1 Then
                _drEst = dt.Rows(0)
            End If
        End If

        '解放
        dt.Dispose()

        ' Without an estate row the account is not loaded, so account keys then resolve to empty
        ' strings.
        If _drEst Is Nothing Then
            Exit Sub
        End If

        Dim dtAcc As New DataTable
        Using da As New OleDbDataAdapter(_dbc.GetAccountInfoByIDSQL(_AccountID), _connectionString)
            '検索実行
            da.Fill(dtAcc)
        End Using

        If dtAcc.Rows.Count = 1 Then
            _drAccount = dtAcc.Rows(0)
        End If
        dtAcc = Nothing

    End Sub
#End Region 'DBコマンドテーブル 取得付

#Region "固定キー文字取得"
    Private Sub GetFixedKey(ByVal strData As String, ByRef strFixedKey() As String)
        Dim i As Integer = 0
        Dim m As Match
        ' Matches "[[", one whitespace character, "%", one or more word characters, "%", one
        ' whitespace character and "]]"; each match, brackets included, becomes one array entry
        ' grown with ReDim Preserve, in order of appearance.
        For Each m In Regex.Matches(strData, "\[\[\s%\w+%\s\]\]")
            ReDim Preserve strFixedKey(i)
            strFixedKey(i) = m.Value
            i += 1
        Next m
    End Sub
#End Region

#Region "置換対象固定データ"
    ''' <summary>
    ''' Strips the brackets and percent signs to get the bare key, then asks each data source in
    ''' turn; the first that returns True supplies the value. If none claims the key, an empty
    ''' string is returned, so unknown placeholders are erased from the cell.
    ''' </summary>
    Private Function GetFixedData(ByVal strKey As String) As String
        Dim strReturn As String = String.Empty

        strKey = Replace(strKey, "[[ %", "")
        strKey = Replace(strKey, "% ]]", "")
        '改行よけ
        strKey = Replace(strKey, vbCr, "")
        strKey = Replace(strKey, vbLf, "")

        '会社データ置換分（変更の可能性が高い処理）
        If GetCompanyData(strKey, strReturn) Then Return strReturn
        '物件データ 契約以外（売買、賃貸、投資）
        If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買 Then
            ' In 売買 mode, GetEstData handles sale-property keys; any other mode uses GetEstData_C,
            ' which knows rent and management fees instead.
            If GetEstData(strKey, strReturn) Then Return strReturn
        Else
            If GetEstData_C(strKey, strReturn) Then Return strReturn
        End If
        '顧客データ
        If GetCustData(strKey, strReturn) Then Return strReturn
        '口座データ
        If GetAccountData(strKey, strReturn) Then Return strReturn

        ' Reached when no source returned True; strReturn is still the empty string set at the
        ' start.
        Return strReturn
    End Function

#End Region

#Region "会社データ"

    ''' <summary>
    ''' Keys here come from the company settings on the application controller and need no database
    ''' row; any other key returns False so the estate lookup runs.
    ''' </summary>
    Private Function GetCompanyData(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Dim bln As Boolean = True
        Select Case strKey
            Case "会社住所"
                strReturn = My.Application.Controller.Company.strIniAddress
            Case "会社名"
                strReturn = My.Application.Controller.Company.strIniCompany
            Case "会社Tel"
                strReturn = My.Application.Controller.Company.strIniTel
            Case "会社Fax"
                strReturn = My.Application.Controller.Company.strIniFax
            Case "会社免許"
                strReturn = My.Application.Controller.Company.strIniLicense
            Case "年月日"  '作成日データをコントロールするための対処
                ' Gives today's date in the Japanese era calendar via WesternToJapaneseDate,
                ' formatted as era, year, month and day with the 年月日 characters.
                strReturn = WesternToJapaneseDate(Date.Now)
            Case Else
                bln = False

        End Select
        Return bln
    End Function

#End Region

#Region " 物件データ"

    ''' <summary>
    ''' Maps a key to a value from the estate row, using named columns and special formatting for
    ''' prices, dates, areas and travel times. Any exception, such as a missing column, returns
    ''' False so GetFixedData moves on to customer and account data.
    ''' </summary>
    Private Function GetEstData(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Dim dblWork As Double = 0

        If IsNothing(_drEst) Then
            Return False
        End If
        Try
            Select Case True
                ' Prices are multiplied by 10000 before formatting, e.g. 2980 becomes 29,800,000;
                ' a value of zero or below gives an empty string but still returns True.
                Case strKey = "価格", strKey = "坪単価"
                    dblWork = Val(_drEst(strKey).ToString)
                    If dblWork > 0 Then
                        dblWork = dblWork * 10000
                        strReturn = Format(dblWork, "#,#")
                    End If
                Case strKey = "借地料"
                    dblWork = Val(_drEst(strKey).ToString)
                    If dblWork > 0 Then
                        strReturn = Format(dblWork, "#,#")
                    End If
                Case strKey = "価格万円"
                    dblWork = Val(_drEst("価格").ToString)
                    If dblWork > 0 Then
                        strReturn = Format(dblWork, "#,#")
                    End If
                ' Keys such as 価格8割 give a fraction of the price: the digits between 価格 and 割 are
                ' parsed, so 3000 with 8 gives 3000 / 10 * 8 = 2400, then 24,000,000 after the
                ' 10000 multiplier.
                Case strKey Like "価格*割"
                    dblWork = Val(_drEst("価格").ToString)
                    Dim strWork As String = String.Empty
                    Dim intWork As Integer
                    strWork = Replace(strKey, "価格", "")
                    strWork = Replace(strWork, "割", "")
                    intWork = CInt(Val(strWork))
                    If dblWork > 0 Then
                        dblWork = dblWork / 10 * intWork
                        dblWork = dblWork * 10000
                        strReturn = Format(dblWork, "#,#")
                    End If
                ' An empty build year-month returns True with an empty value, which removes the
                ' placeholder rather than passing the key on.
                Case strKey = "和暦", strKey = "和暦築年", strKey = "和暦築月"
                    Dim strDate As String = _drEst("西暦築年月").ToString
                    If strDate = String.Empty Then
                        Return True
                    End If
                    Dim strary As String() = Nothing  '和暦とスプリット
                    Dim datWork As Date ' 取得した文字列をDateへ
                    Dim blnDate As Boolean = False 'valueが2/00の場合を判定
                    'Splitする（月が00になる場合の処理）
                    strary = Split(strDate, "/")
                    If strary(1) = "00" Then '西暦で／区切りの文字列で取得するので
                        blnDate = True
                        strDate = Replace(strDate, "/00", "/01")
                    End If
                    'その年月から西暦へ
                    datWork = CDate(strDate)
                    ' WesternToJapaneseDateEx gives era/year/month/day/, so the split puts the era
                    ' name at index 0, year at 1 and month at 2; Val drops leading zeros, e.g.
                    ' "04" becomes "4".
                    strDate = WesternToJapaneseDateEx(datWork)
                    'Splitする
                    strary = Split(strDate, "/")

                    If IsArray(strary) Then
                        If strKey = "和暦" Then
                            strReturn = strary(0)
                        ElseIf strKey = "和暦築年" Then
                            strReturn = Val(strary(1)).ToString
                        Else
                            If blnDate = True Then
                                strReturn = String.Empty
                            Else
                                strReturn = Val(strary(2)).ToString
                            End If
                        End If
                    End If
                Case strKey = "引渡和暦", strKey = "引渡和暦年", strKey = "引渡月"
                    Dim strDate As String = _drEst("引渡年月").ToString
                    If strDate = String.Empty Then
                        Return True
                    End If
                    Dim datWork As Date
                    Dim strary As String()
                    datWork = CDate(strDate)
                    strDate = WesternToJapaneseDateEx(datWork)

                    strary = Nothing
                    strary = Split(strDate, "/")

                    If IsArray(strary) Then
                        If strKey = "引渡和暦" Then
                            strReturn = strary(0)
                        ElseIf strKey = "引渡和暦年" Then
                            strReturn = Val(strary(1)).ToString
                        Else
                            strReturn = Val(strary(2)).ToString
                        End If
                    End If

                Case strKey = "借地期限和暦", strKey = "借地期限年", strKey = "借地期限月"
                    Dim strDateY As String = _drEst("借地期限年").ToString
                    Dim strDateM As String = _drEst("借地期限月").ToString
                    ' A stored 0 for either year or month counts as no lease term and returns an
                    ' empty value.
                    If strDateY = "0" OrElse strDateM = "0" Then
                        Return True
                    End If
                    Dim strDate As String
                    Dim datWork As Date
                    Dim strary As String()

                    datWork = CDate(strDateY & "/" & strDateM)
                    strDate = WesternToJapaneseDateEx(datWork)

                    strary = Nothing
                    strary = Split(strDate, "/")

                    If IsArray(strary) Then
                        If strKey = "借地期限和暦" Then
                            strReturn = strary(0)
                        ElseIf strKey = "借地期限年" Then
                            strReturn = Val(strary(1)).ToString
                        Else
                            strReturn = Val(strary(2)).ToString
                        End If
                    End If
                Case strKey = "物件メモ"
                    strReturn = _drEst("メモ").ToString

                Case strKey = "地番住所2"
                    ' The address part is used only when the 地番 column converts to True; a value
                    ' CBool cannot read raises an exception and the key falls through to the next
                    ' source.
                    If CBool(_drEst("地番").ToString) Then
                        strReturn = _drEst("住所2").ToString
                    End If
                Case strKey = "公募土地面積"
                    If _drEst("計測方法").ToString = "公募" Then
                        strReturn = Format(Val(_drEst("土地面積").ToString), "0.00")
                    End If
                Case strKey = "実測土地面積"
                    If _drEst("計測方法").ToString = "実測" Then
                        strReturn = Format(Val(_drEst("土地面積").ToString), "0.00")
                    End If
                Case strKey = "土地面積"
                    strReturn = Format(Val(_drEst("土地面積").ToString), "0.00")
                ' Val then ToString turns the value into plain numeric text, e.g. "4.50" becomes
                ' "4.5" and empty becomes "0".
                Case strKey = "幅員1", strKey = "幅員2", strKey = "幅員3", strKey = "幅員4", strKey = "接面1", strKey = "接面2", strKey = "接面3", strKey = "接面4"
                    strReturn = Val(_drEst(strKey).ToString).ToString
                Case strKey = "バス", strKey = "バス2", strKey = "バス3", strKey = "徒歩", strKey = "徒歩2", strKey = "徒歩3", strKey = "車", strKey = "車2", strKey = "車3", strKey = "バス停時間"
                    ' Travel times of zero are left empty, so the template shows nothing rather
                    ' than 0 minutes.
                    If Val(_drEst(strKey).ToString) > 0 Then
                        strReturn = _drEst(strKey).ToString
                    End If
                Case Else
                    ' Any other key is used as the column name itself; a missing column throws and
                    ' is caught below.
                    strReturn = _drEst(strKey).ToString
            End Select

            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Same idea as GetEstData for non-sale modes: shares the era-date handling and the memo and
    ''' travel-time keys, adds rent, fees and area, and falls back to reading the key as a column
    ''' name.
    ''' </summary>
    Private Function GetEstData_C(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Dim dblWork As Double = 0

        If IsNothing(_drEst) Then
            Return False
        End If
        Try
            Select Case strKey
                Case "和暦", "和暦築年", "和暦築月"

                    Dim strDate As String = _drEst("西暦築年月").ToString
                    If strDate = String.Empty Then
                        Return True
                    End If
                    Dim strary As String() = Nothing
                    Dim blnDate As Boolean = False 'valueが2/00の場合を判定
                    '日付にしてDateへ
                    Dim datWork As Date
                    'Splitする（月が00になる場合の処理）
                    strary = Split(strDate, "/")
                    If strary(1) = "00" Then '西暦で／区切りの文字列で取得するので
                        blnDate = True
                        strDate = Replace(strDate, "/00", "/01")
                    End If
                    'その年月から西暦へ
                    datWork = CDate(strDate)
                    strDate = WesternToJapaneseDateEx(datWork)
                    strary = Split(strDate, "/")

                    If IsArray(strary) Then

                        If strKey = "和暦" Then
                            strReturn = strary(0)
                        ElseIf strKey = "和暦築年" Then
                            strReturn = Val(strary(1)).ToString
                        Else
                            If blnDate = True Then
                                strReturn = String.Empty
                            Else
                                strReturn = Val(strary(2)).ToString
                            End If
                        End If
                    End If
                Case "引渡和暦", "引渡和暦年", "引渡月"
                    Dim strDate As String = _drEst("引渡年月").ToString
                    If strDate = String.Empty Then
                        Return True
                    End If
                    Dim datWork As Date
                    Dim strary As String()
                    datWork = CDate(strDate)
                    strDate = WesternToJapaneseDateEx(datWork)

                    strary = Nothing
                    strary = Split(strDate, "/")

                    If IsArray(strary) Then
                        If strKey = "引渡和暦" Then
                            strReturn = strary(0)
                        ElseIf strKey = "引渡和暦年" Then
                            strReturn = Val(strary(1)).ToString
                        Else
                            strReturn = Val(strary(2)).ToString
                        End If
                    End If

                Case "物件メモ"
                    strReturn = _drEst("メモ").ToString

                Case "賃料"
                    dblWork = Val(_drEst(strKey).ToString)
                    If dblWork > 0 Then
                        strReturn = Format(dblWork, "#,#")
                    End If
                Case "共益費", "管理費"
                    ' Both keys read the same combined column, so 共益費 and 管理費 always show the same
                    ' amount.
                    dblWork = Val(_drEst("共益費_管理費").ToString)
                    If dblWork > 0 Then
                        strReturn = Format(dblWork, "#,#")
                    End If
                Case "面積"
                    ' Area comes from the 面積㎡ column with two decimals, e.g. 25.5 becomes "25.50".
                    strReturn = Format(Val(_drEst("面積㎡").ToString), "0.00")
                Case "バス", "バス2", "バス3", "徒歩", "徒歩2", "徒歩3", "バス停時間"
                    If Val(_drEst(strKey).ToString) > 0 Then
                        strReturn = _drEst(strKey).ToString
                    End If
                Case Else
                    strReturn = _drEst(strKey).ToString
            End Select


            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function
    ''' <summary>
    ''' With a customer row, every key returns True, with 顧客名 mapped to the 氏名 column; no row or a
    ''' missing column returns False.
    ''' </summary>
    Private Function GetCustData(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Try
            If IsNothing(_drCust) Then
            Else
                Select Case strKey
                    Case "顧客名"
                        strReturn = _drCust("氏名").ToString
                    Case Else
                        strReturn = _drCust(strKey).ToString
                End Select
                Return True
            End If

        Catch ex As Exception
        End Try
        Return False

    End Function
    ''' <summary>
    ''' Reads the key as a column of the account row; 口座種類 is turned into text, 0 or non-numeric
    ''' giving 普通 and any other number 当座. A missing column throws, is caught and returns False.
    ''' </summary>
    Private Function GetAccountData(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Try
            If IsNothing(_drAccount) Then
            Else
                strReturn = _drAccount(strKey).ToString
                Select Case strKey
                    Case "口座種類"
                        If Val(_drAccount(strKey).ToString) = 0 Then
                            strReturn = "普通"
                        Else
                            strReturn = "当座"
                        End If
                    Case Else
                        strReturn = _drAccount(strKey).ToString
                End Select
                Return True
            End If

        Catch ex As Exception
        End Try
        Return False

    End Function
    Private Function GetFixedKeyData(ByVal strKey As String, ByRef strReturn As String) As Boolean
        Dim bln作成者 As Boolean = False

        Return bln作成者
    End Function

#End Region

#Region " 和暦"
    Private Function WesternToJapaneseDate(ByVal wkDate As Date) As String
        Dim ci As New System.Globalization.CultureInfo("ja-JP")
        ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
        ' Used for the 年月日 key; the JapaneseCalendar makes gg the era name and yyyy the era year
        ' rather than the Gregorian year.
        Dim DateRet As String = wkDate.ToString("ggyyyy年MM月dd日", ci)

        Return DateRet
    End Function
#End Region

#Region "和暦（／区切り）"
    Private Function WesternToJapaneseDateEx(ByVal wkDate As Date) As String
        Dim ci As New System.Globalization.CultureInfo("ja-JP")
        ci.DateTimeFormat.Calendar = New System.Globalization.JapaneseCalendar()
        ' The trailing slash gives Split an empty fifth element, which the callers never read;
        ' they only use the era, year and month parts.
        Dim DateRet As String = wkDate.ToString("gg/yyyy/MM/dd/", ci)

        Return DateRet
    End Function
#End Region

#Region " テスト"
    Private Sub TestDraw()
        With _xlsxreport
            .Cell("B12:D15").Drawing.LineColor = Color.BlueViolet
            .Cell("B12:D15").Drawing.AddShape(VBReport6.xlShapeType.msoShape_FlowchartExtract, , , , , 100, 100)
            .Cell("B12:D15").Drawing.Init()

            .Cell("B33:E44").Drawing.LineColor = Color.Green
            .Cell("B33:E44").Drawing.AddShape(VBReport6.xlShapeType.msoShape_Wedge, , , , , 100, 100)
            .Cell("B33:E44").Drawing.Init()

            .Cell("A1").Attr.Format = "[$-411]ggge""年""m""月""d""日"";@"
            .Cell("A1").Value = Convert.ToDateTime("2007/6/30").ToOADate
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Chooses which report control CodeSubstitueXlsx and GetWidthHeigtCellCount use: Xls for the
    ''' VBReport control, Xlsx for the VBReport6 control.
    ''' </summary>
    Public Enum EnumSpecificationExcel
        Xls = 0
        Xlsx = 1
    End Enum

End Class
