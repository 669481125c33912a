' Main form for picking Excel design templates and filling them for the 売買 or 賃貸 edition, then
' previewing or saving them through a report control. At load, the database connection is checked,
' with fConSet shown again until it works or is cancelled. Then the connection string and company
' details are built, and the controls are filled from the controller's category lists and stored
' paths. ComboBox5 switches the edition, checks the database again and shows the matching group
' box. Each row's combo, browse button and path box stay in step through ListPath or ListPath_C,
' indexed by the row's Tag and the combo's selected index. Button1 asks for a password until it is
' entered correctly once, then finds an estimate and lists its owner's accounts, which the
' preview/save handler passes to clsCodeSubstitute along with the estimate and customer numbers.
Imports VALDAVEX.Utilities
Imports System.IO
Imports System.Data.OleDb
Imports VALDAVEX.Windows.Forms

Public Class Main

    ''' <summary>
    ''' Created on the first ResetDBConfigration call and refilled on each later one; the preview
    ''' handler and Button1_Click read its ConnectionString, so it must have been built before
    ''' either runs.
    ''' </summary>
    Private _builder As OleDbConnectionStringBuildHelper = Nothing

	''' <summary>
	''' Stays True until a database check succeeds in ResetDBSetting; while True, Main_FormClosing
	''' lets the form close with no prompt and without writing configuration.
	''' </summary>
	Private _blnCompulsion As Boolean = True

    ''' <summary>
    ''' Chooses between the .xls control (XlsReportCtrl1) and the .xlsx control (XlsxReportCtrl1),
    ''' along with the file-dialog filters and the save version used.
    ''' </summary>
    Private _ExcelType As clsCodeSubstitute.EnumSpecificationExcel = clsCodeSubstitute.EnumSpecificationExcel.Xls

    ''' <summary>
    ''' True until the password in Button1_Click is entered correctly once; after that the prompt is
    ''' skipped while the form is open. A wrong or cancelled entry leaves it True.
    ''' </summary>
    Private _PassInput As Boolean = True

    Private Sub Main_Click(sender As Object, e As EventArgs) Handles Me.Click

    End Sub

	Private Sub Main_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Configuration is written only after the user confirms, so a refused close leaves the
        ' stored settings untouched.
        If _blnCompulsion = False Then
            Dim msgAns = MessageBox.Show("ソフトを終了しますか？", "帳票出力ソフト", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If msgAns = Windows.Forms.DialogResult.No Then
                ' Cancelling the close event keeps the form open.
                e.Cancel = True
                Exit Sub
            End If
			My.Application.Controller.WriteConfigration()
		End If
	End Sub

    Private Sub Main_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' If the database check fails here, MainInit ends before ControlInit, so the combos and
        ' path boxes are never filled.
        MainInit()
    End Sub

    Private Sub btnConSet_Click(sender As Object, e As EventArgs) Handles btnConSet.Click

        Using frm As New fConSet
            ' Cancel in the dialog leaves the connection and the controls as they are.
            If frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                ' When blnFirstFlag is set and the edition changed, the edition combo is realigned
                ' with SoftMode, and its index change reconnects through ComboBox5_SelectedIndexChanged.
                ' Otherwise only the database configuration is reloaded.
                If My.Application.Controller.blnFirstFlag = True AndAlso ComboBox5.SelectedIndex <> My.Application.Controller.SoftMode Then
                    ComboBox5.SelectedIndex = My.Application.Controller.SoftMode
                Else
                    ResetDBConfigration()
                End If
            End If
        End Using

    End Sub

    Private Sub btnReference_Click(sender As Object, e As EventArgs) Handles btnReference_B4.Click, btnReference_B3.Click, btnReference_B2.Click, btnReference_B1.Click, btnReference_C4.Click, btnReference_C3.Click, btnReference_C2.Click, btnReference_C1.Click
        Dim rtbTarget As RLTextBox = Nothing
        Dim btn As Button = CType(sender, Button)

        With OpenFileDialog1
            ' Each browse button is matched by name to the path box of its own row; the box's Tag
            ' then names the document category.
            Select Case btn.Name
                Case "btnReference_B1"
                    rtbTarget = rtbDesignPath_B1
                Case "btnReference_B2"
                    rtbTarget = rtbDesignPath_B2
                Case "btnReference_B3"
                    rtbTarget = rtbDesignPath_B3
                Case "btnReference_B4"
                    rtbTarget = rtbDesignPath_B4
                Case "btnReference_C1"
                    rtbTarget = rtbDesignPath_C1
                Case "btnReference_C2"
                    rtbTarget = rtbDesignPath_C2
                Case "btnReference_C3"
                    rtbTarget = rtbDesignPath_C3
                Case "btnReference_C4"
                    rtbTarget = rtbDesignPath_C4
            End Select
            ' Clearing FileName keeps a previous pick from being offered again.
            .FileName = ""
            ' Only the extension of the current Excel type can be chosen, so the template matches
            ' the report control that will open it.
            If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
                .Filter = "デザインファイル (*.xls)|*.xls"
            Else
                .Filter = "デザインファイル (*.xlsx)|*.xlsx"
            End If

            ' Browsing starts in the folder of the path already shown, or in the program's startup
            ' folder when the box is empty; a box holding a path ending in Templates\Contract.xls
            ' opens the dialog in that Templates folder.
            If rtbTarget.Text <> String.Empty Then .InitialDirectory = System.IO.Path.GetDirectoryName(rtbTarget.Text) Else .InitialDirectory = Application.StartupPath
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                Me.Cursor = Cursors.WaitCursor
                rtbTarget.Text = .FileName
                rtbTarget.Modified = True

                ' The new path is stored under the box's category at the index of the type
                ' selected in the same row's combo, so cmbDocType_DropDownClosed shows it again
                ' later. For example, Tag 1 with the second item of cmbDocType_B2 selected sets
                ' ListPath(重説)(1). ListPath or ListPath_C is chosen by the current SoftMode, not
                ' by the button pressed.
                If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買 Then
                    Select Case CInt(rtbTarget.Tag)
                        Case 0
                            My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(cmbDocType_B1.SelectedIndex) = .FileName
                        Case 1
                            My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.重説)(cmbDocType_B2.SelectedIndex) = .FileName
                        Case 2
                            My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.承諾書)(cmbDocType_B3.SelectedIndex) = .FileName
                        Case 3
                            My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.報告書)(cmbDocType_B4.SelectedIndex) = .FileName
                    End Select
                Else
                    Select Case CInt(rtbTarget.Tag)
                        Case 0
                            My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.契約書)(cmbDocType_C1.SelectedIndex) = .FileName
                        Case 1
                            My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.重説)(cmbDocType_C2.SelectedIndex) = .FileName
                        Case 2
                            My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.承諾書)(cmbDocType_C3.SelectedIndex) = .FileName
                        Case 3
                            My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.報告書)(cmbDocType_C4.SelectedIndex) = .FileName
                    End Select
                End If

                Me.Cursor = Cursors.Default
            End If
        End With
        rtbTarget = Nothing
    End Sub

    ''' <summary>
    ''' Serves both the preview and the save button: both build the same filled report and differ
    ''' only at the output step, picked by the sender's name.
    ''' </summary>
    Private Sub btnPreView_Click(sender As Object, e As EventArgs) Handles btnPreView.Click, btnOutXlsx.Click

        Dim clsCode As New clsCodeSubstitute
        Dim btn As Button
        Dim FilePass As String

        Dim strCaption As String = String.Empty

        FilePass = String.Empty


        ' デザインファイルの指定
        If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買 Then
            ' Only the checked radio button among the current edition's rows counts; if none is
            ' checked, FilePass stays empty and the check below ends the call.
            If rbOutput_B1.Checked = True Then
                FilePass = rtbDesignPath_B1.Text
                strCaption = cmbDocType_B1.Text
            ElseIf rbOutput_B2.Checked = True Then
                FilePass = rtbDesignPath_B2.Text
                strCaption = cmbDocType_B2.Text
            ElseIf rbOutput_B3.Checked = True Then
                FilePass = rtbDesignPath_B3.Text
                strCaption = cmbDocType_B3.Text
            ElseIf rbOutput_B4.Checked = True Then
                FilePass = rtbDesignPath_B4.Text
                strCaption = cmbDocType_B4.Text
            End If
        Else
            If rbOutput_C1.Checked = True Then
                FilePass = rtbDesignPath_C1.Text
                strCaption = cmbDocType_C1.Text
            ElseIf rbOutput_C2.Checked = True Then
                FilePass = rtbDesignPath_C2.Text
                strCaption = cmbDocType_C2.Text
            ElseIf rbOutput_C3.Checked = True Then
                FilePass = rtbDesignPath_C3.Text
                strCaption = cmbDocType_C3.Text
            ElseIf rbOutput_C4.Checked = True Then
                FilePass = rtbDesignPath_C4.Text
                strCaption = cmbDocType_C4.Text
            End If
        End If

        ' An empty path and a path to a missing file each stop here with a message, before any
        ' report control is started.
        If FilePass = String.Empty Then
            MsgBox("選択したデザインファイルが未指定です。", vbInformation + vbOKCancel, "帳票プレビュー")
            Exit Sub
        End If
        If File.Exists(FilePass) = False Then
            MsgBox("選択したデザインファイルが見つかりません。" & vbCrLf & "デザインファイルを再指定してください。", vbInformation + vbOKCancel, "帳票プレビュー")
            Exit Sub
        End If

        ' The template is opened and a page is begun with the name 帳票 and the range 1-99999 before
        ' substitution; Page.End below must follow before any output.
        If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
            XlsReportCtrl1.FileName = FilePass
            XlsReportCtrl1.Start.File()
            XlsReportCtrl1.Page.Begin("帳票", "1-99999")
        Else
            XlsxReportCtrl1.FileName = FilePass
            XlsxReportCtrl1.Start.File()
            XlsxReportCtrl1.Page.Begin("帳票", "1-99999")
        End If

        With clsCode

            ' clsCodeSubstitute reads the database through the same connection string built in
            ' ResetDBConfigration.
            .ConnectionString = _builder.ConnectionString
            ' Val reads the leading number of the text, so "12" gives 12 and an empty box gives 0.
            .EstNo = Val(txtEstNo.Text)

            .CustNo = Val(txtCustNo.Text)

            ' An account ID is taken only when the grid has a data source and exactly one row is
            ' selected; with none or several selected it is 0. The grid's data must have an ID
            ' column.
            If IsNothing(Me.DataGridView1.DataSource) = False And (Me.DataGridView1.SelectedRows.Count = 1) Then

                .AccountID = Val(Me.DataGridView1.SelectedRows(0).Cells("ID").Value)

            Else

                .AccountID = 0

            End If

            .ExcelType = _ExcelType
            ' ExcelType is set just before this call, so it is in place when substitution runs;
            ' both controls are passed.
            .CodeSubstitueXlsx(Me.XlsxReportCtrl1, Me.XlsReportCtrl1)
        End With

        ' Options are applied after Page.End and before output; the viewer caption is the text of
        ' the selected document-type combo, and the save version is the 2000 format for .xls and
        ' 2007 for .xlsx.
        If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then

            XlsReportCtrl1.Page.End()
            XlsReportCtrl1.Option.ViewZoom = VBReport.XlsReportCtrl.xlViewZoom.xlViewZoomAuto
            XlsReportCtrl1.Option.SaveMessage = String.Empty
            XlsReportCtrl1.Option.ExcelMode = False
            XlsReportCtrl1.Option.OverFit = True
            XlsReportCtrl1.Option.SaveVersion = VBReport.XlsReportCtrl.xlVersion.xlVersion2000
            XlsReportCtrl1.Option.ViewCaption = strCaption

        Else

            XlsxReportCtrl1.Page.End()
            XlsxReportCtrl1.Option.ViewZoom = VBReport6.xlViewZoom.xlViewZoomAuto
            XlsxReportCtrl1.Option.SaveMessage = String.Empty
            XlsxReportCtrl1.Option.ExcelMode = False
            XlsxReportCtrl1.Option.OverFit = True
            XlsxReportCtrl1.Option.SaveVersion = VBReport6.xlVersion.xlVersion2007
            XlsxReportCtrl1.Option.ViewCaption = strCaption

        End If


        ' The sender's name picks preview or save; either way the report is already filled at this
        ' point.
        btn = CType(sender, Button)

        Try
            Select Case btn.Name
                Case btnPreView.Name
                    If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
                        XlsReportCtrl1.Out.PreView()
                    Else
                        XlsxReportCtrl1.Out.PreView()
                    End If

                Case btnOutXlsx.Name
                    If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
                        SaveFileDialog1.Filter = "Excelファイル (*.xls)|*.xls"
                    Else
                        SaveFileDialog1.Filter = "Excelファイル (*.xlsx)|*.xlsx"
                    End If
                    ' The save dialog proposes the template's own file name, so a template named
                    ' Contract.xls is offered as Contract.xls.
                    SaveFileDialog1.FileName = System.IO.Path.GetFileName(FilePass)
                    If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                        If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
                            XlsReportCtrl1.Out.File(SaveFileDialog1.FileName)
                        Else
                            XlsxReportCtrl1.Out.File(SaveFileDialog1.FileName)
                        End If
                    Else
                        ' When the save dialog is cancelled, Out.Cancel is called on the report
                        ' that was started instead of writing a file.
                        If _ExcelType = clsCodeSubstitute.EnumSpecificationExcel.Xls Then
                            XlsReportCtrl1.Out.Cancel()
                        Else
                            XlsxReportCtrl1.Out.Cancel()
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' A failed preview or save (a locked or read-only file, say) is told, not dropped.
            MessageBox.Show("帳票を出力できませんでした。" & vbCrLf & ex.Message, "帳票プレビュー", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

        clsCode = Nothing

    End Sub

    ''' <summary>
    ''' Closing a row's drop-down shows, in its path box, the path stored for the combo's category
    ''' (its Tag) at the selected index, even when the selection did not change. For example,
    ''' cmbDocType_C3 with its first item selected shows ListPath_C(承諾書)(0). The list set follows
    ''' the current SoftMode.
    ''' </summary>
    Private Sub cmbDocType_DropDownClosed(sender As Object, e As EventArgs) Handles cmbDocType_B1.DropDownClosed, cmbDocType_B2.DropDownClosed, cmbDocType_B3.DropDownClosed, cmbDocType_B4.DropDownClosed, cmbDocType_C1.DropDownClosed, cmbDocType_C2.DropDownClosed, cmbDocType_C3.DropDownClosed, cmbDocType_C4.DropDownClosed
        Dim cmb As ComboBox = CType(sender, ComboBox)
        If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買 Then
            Select Case CInt(cmb.Tag)
                Case 0
                    rtbDesignPath_B1.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(cmb.SelectedIndex)
                Case 1
                    rtbDesignPath_B2.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.重説)(cmb.SelectedIndex)
                Case 2
                    rtbDesignPath_B3.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.承諾書)(cmb.SelectedIndex)
                Case 3
                    rtbDesignPath_B4.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.報告書)(cmb.SelectedIndex)
            End Select
        Else
            Select Case CInt(cmb.Tag)
                Case 0
                    rtbDesignPath_C1.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.契約書)(cmb.SelectedIndex)
                Case 1
                    rtbDesignPath_C2.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.重説)(cmb.SelectedIndex)
                Case 2
                    rtbDesignPath_C3.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.承諾書)(cmb.SelectedIndex)
                Case 3
                    rtbDesignPath_C4.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.報告書)(cmb.SelectedIndex)
            End Select
        End If

    End Sub

    Private Sub MainInit()
        ' ControlInit runs only after the database check succeeds; on failure at start-up
        ' ResetDBSetting has already called Application.Exit.
        If ResetDBSetting() = False Then
            Return
        End If
        ControlInit()
    End Sub

    ''' <summary>
    ''' 接続先DB設定変更
    ''' </summary>
    ''' <param name="mode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ResetDBSetting(Optional ByVal mode As Boolean = True) As Boolean
        '******************************************************************
        '選択DBの接続チェック
        '******************************************************************
        If CheckDatabaseOpen() = False Then
            ' mode True (start-up) ends the program when the user cancels the connection dialog;
            ' mode False (edition switch) only returns False so the caller can switch back.
            If mode = True Then
                Application.Exit()
            End If
            Return False
        Else
            ' From here on, closing the form asks for confirmation and saves the configuration.
            _blnCompulsion = False
            ResetDBConfigration()
            Return True
        End If
    End Function

    ''' <summary>
    ''' データベースに接続
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckDatabaseOpen() As Boolean
        'データベースのログイン及び接続を行う
        While DBConnectCheck() = False
            ' Each failed check shows this message and then fConSet, with no retry limit; only
            ' Cancel in that dialog ends the loop with False, and any other result checks again
            ' with whatever the dialog saved.
            MessageBox.Show("データベースが見つかりません。" & vbCrLf & "データベースまでの場所を指定して下さい。", "データベース未設定", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

            Using frm As New fConSet
                Dim msgAns As DialogResult = frm.ShowDialog()
                If msgAns = Windows.Forms.DialogResult.Cancel Then Return False
            End Using
        End While

        Return True

    End Function

    ''' <summary>
    ''' DB接続チェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DBConnectCheck() As Boolean
        ' Pass configuration is reloaded first so a path just saved by fConSet is the one tested.
        My.Application.Controller.ResetPassConfigration()

        Dim PassKey As String = My.Application.Controller.DBPass
        Dim st As clsDocOutPutCommon.EnumSoftMode = My.Application.Controller.SoftMode
        ' The check uses the current edition, the reloaded DBPass and an empty third argument.
        Return My.Application.Controller.DBConnectCheck(st, PassKey, "")

    End Function

    ''' <summary>
    ''' 選択するDBが変わったのでDB関連の基本情報を読み込む
    ''' (DB変更時の初期化処理)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ResetDBConfigration()

        ' Reloaded again so the builder and the company details below come from the latest
        ' settings.
        My.Application.Controller.ResetPassConfigration()

        'パスワードを使用するかしないかにでDBの接続方法が変わる
        If _builder Is Nothing Then _builder = New OleDbConnectionStringBuildHelper()

        ' The builder is reused across calls; each call overwrites Database with DBPass and
        ' Password with DBPassword before Build.
        With _builder
            .Database = My.Application.Controller.DBPass
            .Password = My.Application.Controller.DBPassword
            .Build(False)
        End With

        'iniファイルの読み込み
        Dim sysFile As clsIniFileRead
        Dim clsCompany As clsDocOutPutCommon.CompanySetting

        ' Company details come from the Printer section of the system ini file, each with an empty
        ' string as its default, and are handed to the controller as one CompanySetting value.
        sysFile = New clsIniFileRead(My.Application.Controller.SysCfgPsss)
        clsCompany.strIniCompany = sysFile("Printer", "Company", "")
        clsCompany.strIniAddress = sysFile("Printer", "Address", "")
        clsCompany.strIniLicense = sysFile("Printer", "License", "")
        clsCompany.strIniTel = sysFile("Printer", "Tel", "")
        clsCompany.strIniURL = sysFile("Printer", "URL", "")
        clsCompany.strIniEmail = sysFile("Printer", "Email", "")
        clsCompany.strIniFax = sysFile("Printer", "Fax", "")
        My.Application.Controller.Company = clsCompany
        sysFile = Nothing

        lblVerName.Text = "選択DB："

        Dim strAry As String = String.Empty

        ' For example, DBName "B6ProDB" becomes "B6", fails Like "C*", and shows "売買Ver6", while
        ' "C6ProDB" becomes "C6" and shows "賃貸Ver6". Every "B" or "C" left in the name is
        ' replaced, not only the first.
        strAry = Replace(My.Application.Controller.DBName, "ProDB", "")
        strAry = Replace(strAry, "SimDB", "")

        Select Case strAry Like "C*"
            Case False
                strAry = Replace(strAry, "B", "売買Ver")
            Case True
                strAry = Replace(strAry, "C", "賃貸Ver")
            Case Else
                strAry = ""
        End Select

        lblVerName.Text = "選択DB：" & strAry
        Me.Text = "物件書類出力ソフト" & CStr(IIf(My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.売買, "売買版", "賃貸版")) & " Ver" & My.Application.Info.Version.ToString

    End Sub

    Private Sub LoadSetting()
    End Sub


    Private Sub SaveSetting()

    End Sub


    ''' <summary>
    ''' コントロール初期設定
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ControlInit()

        ' Command-line arguments are only echoed to the console; nothing else in this form reads
        ' them.
        For Each value As String In My.Application.CommandLineArgs
            System.Console.WriteLine(value)
        Next

        Const EXCELNAME As String = "Excel.Application"

        ' Excel is judged present when the Excel.Application key exists under HKEY_CLASSES_ROOT;
        ' without it, the notice label is shown and the save buttons of both viewers and
        ' btnOutXlsx are hidden, leaving preview.
        If Microsoft.Win32.Registry.ClassesRoot.OpenSubKey(EXCELNAME) Is Nothing Then
            'Officeがインストールされていないときの処理
            lblExcelInfo.Visible = True

            XlsxReportCtrl1.Option.ViewSaveButtonHide = True
            XlsReportCtrl1.Option.ViewSaveButtonHide = True

            Me.btnOutXlsx.Visible = False

        End If

        'テストデータ
        txtEstNo.PermitChars = New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "."c}
        ' Both number boxes accept digits and a dot, at most 9 characters, and start at 1; the
        ' preview handler and Button1_Click read them with Val.
        txtEstNo.Text = "1"
        txtEstNo.MaxLength = 9

        txtCustNo.PermitChars = New Char() {"0"c, "1"c, "2"c, "3"c, "4"c, "5"c, "6"c, "7"c, "8"c, "9"c, "."c}
        txtCustNo.Text = "1"
        txtCustNo.MaxLength = 9

        ' Each row's combo gets the type names of its category for its edition, and its Tag is set
        ' to that category.
        ListCategoryComboInit(cmbDocType_B1, clsDocOutPutCommon.EnumListCategory.契約書, clsDocOutPutCommon.EnumSoftMode.売買)
        ListCategoryComboInit(cmbDocType_B2, clsDocOutPutCommon.EnumListCategory.重説, clsDocOutPutCommon.EnumSoftMode.売買)
        ListCategoryComboInit(cmbDocType_B3, clsDocOutPutCommon.EnumListCategory.承諾書, clsDocOutPutCommon.EnumSoftMode.売買)
        ListCategoryComboInit(cmbDocType_B4, clsDocOutPutCommon.EnumListCategory.報告書, clsDocOutPutCommon.EnumSoftMode.売買)

        ListCategoryComboInit(cmbDocType_C1, clsDocOutPutCommon.EnumListCategory.契約書, clsDocOutPutCommon.EnumSoftMode.賃貸)
        ListCategoryComboInit(cmbDocType_C2, clsDocOutPutCommon.EnumListCategory.重説, clsDocOutPutCommon.EnumSoftMode.賃貸)
        ListCategoryComboInit(cmbDocType_C3, clsDocOutPutCommon.EnumListCategory.承諾書, clsDocOutPutCommon.EnumSoftMode.賃貸)
        ListCategoryComboInit(cmbDocType_C4, clsDocOutPutCommon.EnumListCategory.報告書, clsDocOutPutCommon.EnumSoftMode.賃貸)

        ' btnReference_Click reads these Tags as 0 to 3 to pick the list to update.
        Me.rtbDesignPath_B1.Tag = clsDocOutPutCommon.EnumListCategory.契約書
        Me.rtbDesignPath_B2.Tag = clsDocOutPutCommon.EnumListCategory.重説
        Me.rtbDesignPath_B3.Tag = clsDocOutPutCommon.EnumListCategory.承諾書
        Me.rtbDesignPath_B4.Tag = clsDocOutPutCommon.EnumListCategory.報告書

        Me.rtbDesignPath_C1.Tag = clsDocOutPutCommon.EnumListCategory.契約書
        Me.rtbDesignPath_C2.Tag = clsDocOutPutCommon.EnumListCategory.重説
        Me.rtbDesignPath_C3.Tag = clsDocOutPutCommon.EnumListCategory.承諾書
        Me.rtbDesignPath_C4.Tag = clsDocOutPutCommon.EnumListCategory.報告書

        'CheckBox (Visible)
        CheckBox1.Visible = False
        CheckBox2.Visible = False
        CheckBox3.Visible = False
        CheckBox4.Visible = False

        'デザインファイル初期設定
        rtbDesignPath_B1.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(0)
        ' The path boxes start at index 0 of each list, matching the SelectedIndex 0 set by
        ' ListCategoryComboInit; setting SelectedIndex does not raise DropDownClosed, so the boxes
        ' are filled here instead.
        rtbDesignPath_B2.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.重説)(0)
        rtbDesignPath_B3.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.承諾書)(0)
        rtbDesignPath_B4.Text = My.Application.Controller.ListPath(clsDocOutPutCommon.EnumListCategory.報告書)(0)

        rtbDesignPath_C1.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.契約書)(0)
        rtbDesignPath_C2.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.重説)(0)
        rtbDesignPath_C3.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.承諾書)(0)
        rtbDesignPath_C4.Text = My.Application.Controller.ListPath_C(clsDocOutPutCommon.EnumListCategory.報告書)(0)

        ' This is set last. Changing the index from its unset state raises ComboBox5_SelectedIndexChanged,
        ' which connects again for this mode and shows only the matching group box, since both
        ' boxes share one location.
        Me.ComboBox5.SelectedIndex = My.Application.Controller.SoftMode

    End Sub

    ''' <summary>
    ''' PlistCategoryよりCombo項目追加
    ''' </summary>
    ''' <param name="ctl"></param>
    ''' <param name="TagValue">Tagプロパティにセットする項目</param>
    ''' <param name="mode">売買か賃貸か</param>
    ''' <remarks></remarks>
    Private Sub ListCategoryComboInit(ByRef ctl As ComboBox, ByRef TagValue As clsDocOutPutCommon.EnumListCategory, ByRef mode As clsDocOutPutCommon.EnumSoftMode)

        ' The names come from ListCategory_C for 賃貸 and from ListCategory for any other mode;
        ' every entry up to UBound is added.
        Dim strAry As String()
        Dim i As Integer
        ctl.Items.Clear()

        If mode = clsDocOutPutCommon.EnumSoftMode.賃貸 Then
            strAry = My.Application.Controller.ListCategory_C(TagValue)
        Else
            strAry = My.Application.Controller.ListCategory(TagValue)
        End If

        For i = 0 To UBound(strAry) Step 1
            ctl.Items.Add(strAry(i))
        Next i

        ' The Tag lets cmbDocType_DropDownClosed pick the category; SelectedIndex 0 needs the list
        ' to have at least one entry, or the assignment throws.
        ctl.Tag = TagValue
        ctl.SelectedIndex = 0

    End Sub

    Private Function TryDBConnectCheck(ByVal edtion As clsDocOutPutCommon.EnumSoftMode, ByVal FilePass As String, ByVal report As String) As Boolean

        ' An empty path returns False without calling the controller.
        If FilePass = String.Empty Then
            Return False
        End If
        ' report is cleared here; since it is ByVal, the caller's string is not changed.
        report = String.Empty
        Dim blnConnection As Boolean = My.Application.Controller.DBConnectCheck(edtion, FilePass, report)

        Return blnConnection

    End Function

    ''' <summary>
    ''' モード切替
    ''' New
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox5_DropDownClosed(sender As Object, e As EventArgs) Handles ComboBox5.DropDownClosed

    End Sub

    ''' <summary>
    ''' ソフト種類の切替
    ''' Old
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBox5_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox5.SelectedIndexChanged

        ' The combo index is taken as the edition, so the item order must follow the EnumSoftMode
        ' values.
        My.Application.Controller.SoftMode = Me.ComboBox5.SelectedIndex

        ' If the user cancels the connection dialog, the combo is switched to the other edition.
        ' That raises this handler again for that edition before the lines below run, so the
        ' visibility below follows the edition the nested call left in SoftMode.
        If ResetDBSetting(False) = False Then
            If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.賃貸 Then
                Me.ComboBox5.SelectedIndex = clsDocOutPutCommon.EnumSoftMode.売買

            Else
                Me.ComboBox5.SelectedIndex = clsDocOutPutCommon.EnumSoftMode.賃貸
            End If

        End If

        ' Only one of the two group boxes is shown: GroupBox2 for 賃貸, GroupBox1 otherwise.
        If My.Application.Controller.SoftMode = clsDocOutPutCommon.EnumSoftMode.賃貸 Then

            GroupBox2.Visible = True
            GroupBox1.Visible = False

        Else

            GroupBox2.Visible = False
            GroupBox1.Visible = True

        End If

        ' The account list came from the previous connection, so it is dropped; preview then uses
        ' AccountID 0 until Button1 fills the grid again.
        Me.DataGridView1.DataSource = Nothing

    End Sub

    Private Sub rtbDesignPath_TextChanged(sender As Object, e As EventArgs) Handles rtbDesignPath_B1.TextChanged, rtbDesignPath_B2.TextChanged, rtbDesignPath_B3.TextChanged, rtbDesignPath_B4.TextChanged, rtbDesignPath_C1.TextChanged, rtbDesignPath_C2.TextChanged, rtbDesignPath_C3.TextChanged, rtbDesignPath_C4.TextChanged
        Dim ctl As RLTextBox = CType(sender, RLTextBox)
        ' Putting the caret after the last character keeps the end of a long path, the file name,
        ' in view.
        ctl.SelectionStart = ctl.Text.Length
    End Sub

    Private Sub txtEstNo_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles txtEstNo.KeyDown
        ' Any key in the estimate box drops the account list, so an ID from the old estimate's
        ' accounts is not used; preview falls back to AccountID 0 until Button1 is pressed again.
        DataGridView1.DataSource = Nothing
    End Sub

    ''' <summary>
    ''' Looks up the estimate number in txtEstNo and lists the accounts for its オーナーNo in the grid,
    ''' after a password check that passes once per form.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim clsSQL As clsDBCommon = Nothing
        Dim currentR As DataRow = Nothing
        Dim dr As DataRow = Nothing
        Dim dt As DataTable

        clsSQL = My.Application.Controller.CreateProcessHelper()

        ' The stored password is read with GetPassSQL(1), and its PassWord value is taken only
        ' when exactly one row comes back.
        If _PassInput = True Then
            Dim dtPass As New DataTable

            Using Da As New OleDbDataAdapter(clsSQL.GetPassSQL(1), _builder.ConnectionString)
                Da.Fill(dtPass)
            End Using

            Dim strPassInput As String = String.Empty
            Dim strPass As String = String.Empty

            If dtPass.Rows.Count = 1 Then
                strPass = dtPass.Rows(0).Item("PassWord").ToString
            End If

            Using Frm As New fPassInput

                If Frm.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then
                    strPassInput = Frm.InputPass
                Else
                    ' Cancelling the password dialog leaves _PassInput True and loads nothing.
                    Exit Sub
                End If

            End Using

            If strPassInput <> strPass Then
                MsgBox("パスワードが間違っています。", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "パスワードエラー")
                Exit Sub
            End If

            _PassInput = False
            dtPass = Nothing

        End If

        '見積書データ取得
        dt = New DataTable
        ' The estimate is first looked up with the True form of GetEstItemSQL; the False form is
        ' tried only when that does not give exactly one row.
        Using Da As New OleDbDataAdapter(clsSQL.GetEstItemSQL(Val(txtEstNo.Text), True), _builder.ConnectionString)
            Da.Fill(dt)
        End Using

        If dt.Rows.Count = 1 Then
            currentR = dt.Rows(0)
        Else
            ' Fill adds to the rows already in dt, so the fallback can match only when the first
            ' query found none: 0 rows then 1 gives a match, but 2 rows then 1 leaves 3 and no
            ' match.
            Using Da As New OleDbDataAdapter(clsSQL.GetEstItemSQL(Val(txtEstNo.Text), False), _builder.ConnectionString)
                Da.Fill(dt)
            End Using
            If dt.Rows.Count = 1 Then
                currentR = dt.Rows(0)
            End If
        End If

        dt = Nothing

        If IsNothing(currentR) = False Then

            Dim dtAccountInfoSel As New DataTable

            ' The account query is keyed on the estimate row's オーナーNo; the resulting table, with
            ' its ID column, is what preview reads the selected account from.
            Using Da = New OleDbDataAdapter(clsSQL.GetAccountInfoByAgentNoSQL(currentR("オーナーNo").ToString), _builder.ConnectionString)
                Da.Fill(dtAccountInfoSel)
            End Using

            Me.DataGridView1.DataSource = dtAccountInfoSel
            dtAccountInfoSel = Nothing

        Else

            ' With no single estimate row the grid is emptied, so preview uses AccountID 0.
            Me.DataGridView1.DataSource = Nothing
        End If


        currentR = Nothing
        clsSQL = Nothing

    End Sub
End Class
