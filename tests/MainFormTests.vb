Imports System.Reflection
Imports System.Windows.Forms
Imports DocOutput

''' <summary>
''' The main form as a user runs it: the form shown, its buttons clicked and its combos chosen,
''' the dialogs they open answered from here.
''' </summary>
Public Class MainFormTests
    Inherits ProgramTestBase

    <Fact>
    Public Sub ConnectionSettingsInAFirstSessionSwitchToTheNewDatabase()
        Dim first As String = CreateDatabase("B7ProDB.mdb")
        ' Each database gets a SysCfg.ini beside it naming a different company, so the company
        ' shown reveals which folder is in use.
        File.WriteAllText(Folder.File("SysCfg.ini"), "[Printer]" & vbLf & "Company=東西不動産" & vbLf)
        Directory.CreateDirectory(Folder.File("other"))
        Dim other As String = CreateDatabase(Path.Combine("other", "B8ProDB.mdb"))
        File.WriteAllText(Folder.File(Path.Combine("other", "SysCfg.ini")), "[Printer]" & vbLf & "Company=南北不動産" & vbLf)

        ' The first start finds no database; the first choice in 接続設定 is stored as fConSet stores it.
        Dim controller As New clsDocOutPutCommon()
        ' The flag is read before any database path has been written to the settings.
        Assert.True(controller.blnFirstFlag)
        ' Installed before `Main` is created, so the form works through this instance.
        DocOutput.My.MyProject.Application.Controller = controller
        controller.BaibaiDBPass = first
        controller.WriteConfigration()

        Using form As New Main()
            form.Show()
            ' The label shows the connected database's edition and version: Ver7 for the B7 file.
            Assert.Equal("選択DB：売買Ver7", form.lblVerName.Text)

            ' 接続設定 → the other folder's 売買 database → OK.
            Dim timer As New Timer() With {.Interval = 50}
            AddHandler timer.Tick, Sub()
                                       Dim dialog As fConSet = Application.OpenForms.OfType(Of fConSet)().FirstOrDefault()
                                       If dialog Is Nothing Then Return
                                       ' The timer disposes itself once the dialog is found, so it
                                       ' answers only once.
                                       timer.Dispose()
                                       dialog.RlTextBox2.Text = other
                                       dialog.btnOK.PerformClick()
                                   End Sub
            timer.Start()
            form.btnConSet.PerformClick()

            ' A new instance reads the settings file, which shows that OK stored the chosen path.
            Assert.Equal(other, New clsDocOutPutCommon().BaibaiDBPass)
            Assert.Equal("選択DB：売買Ver8", form.lblVerName.Text)
            ' The company is read again from the SysCfg.ini beside the newly chosen database.
            Assert.Equal("南北不動産", controller.Company.strIniCompany)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingTheRentalEditionReconnectsAndShowsItsGroup()
        StartController(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B7ProDB.mdb"), CreateDatabase("C8ProDB.mdb"))
        Using form As New Main()
            form.Show()
            ' A data source is set so that the assertion below can show the switch clears it.
            form.DataGridView1.DataSource = New DataTable()

            ' The combo index is the integer value of the mode enum, so choosing index 賃貸 switches
            ' the mode.
            form.ComboBox5.SelectedIndex = clsDocOutPutCommon.EnumSoftMode.賃貸

            Assert.True(form.GroupBox2.Visible)
            Assert.False(form.GroupBox1.Visible)
            Assert.Contains("賃貸版", form.Text)
            Assert.Equal("選択DB：賃貸Ver8", form.lblVerName.Text)
            Assert.Null(form.DataGridView1.DataSource)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingADocumentTypeShowsItsTemplatePath()
        Dim controller As clsDocOutPutCommon = StartController(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B7ProDB.mdb"), "")
        ' `ListPath` hands back the controller's own array, so writing its elements changes the
        ' template paths the form reads. The files need not exist.
        Dim paths As String() = controller.ListPath(clsDocOutPutCommon.EnumListCategory.重説)
        paths(0) = Folder.File("土地.xls")
        paths(1) = Folder.File("土地建物.xls")
        Using form As New Main()
            form.Show()
            Assert.Equal(paths(0), form.rtbDesignPath_B2.Text)

            form.cmbDocType_B2.SelectedIndex = 1
            ' Setting `SelectedIndex` alone does not raise `DropDownClosed`, and the form updates
            ' the path there, so the combo's protected handler is called directly.
            CallMember(form.cmbDocType_B2, "OnDropDownClosed", EventArgs.Empty)
            Assert.Equal(paths(1), form.rtbDesignPath_B2.Text)

            form.cmbDocType_B2.SelectedIndex = 0
            CallMember(form.cmbDocType_B2, "OnDropDownClosed", EventArgs.Empty)
            Assert.Equal(paths(0), form.rtbDesignPath_B2.Text)
        End Using
    End Sub

    ''' <summary>
    ''' Clicks 保存 and answers mono's save dialog with the file name, then closes the message box that
    ''' follows and returns its text (Nothing when none came).
    ''' </summary>
    Private Function SaveAs(ByVal form As Main, ByVal fileName As String) As String
        ' These are private members of mono's WinForms: the dialog's form, its file name box, its
        ' save button and the message box's text field.
        Const Hidden As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        ' The dialog's form is fetched before the click so the timer can tell when it is visible.
        Dim dialog As Form = CType(GetType(CommonDialog).GetField("form", Hidden).GetValue(form.SaveFileDialog1), Form)
        Dim message As String = Nothing
        Dim answered As Boolean = False
        Dim timer As New Timer() With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                                   ' The message box is checked first because it appears only
                                   ' after saving. Closing it lets the blocked click return.
                                   If box IsNot Nothing Then
                                       message = CStr(box.GetType().GetField("msgbox_text", Hidden).GetValue(box))
                                       box.Close()
                                   ElseIf Not answered AndAlso dialog.Visible Then
                                       answered = True
                                       CType(GetType(FileDialog).GetField("fileNameComboBox", Hidden).GetValue(form.SaveFileDialog1), ComboBox).Text = fileName
                                       CType(GetType(FileDialog).GetField("openSaveButton", Hidden).GetValue(form.SaveFileDialog1), Button).PerformClick()
                                   End If
                               End Sub
        timer.Start()
        form.btnOutXlsx.PerformClick()
        ' `PerformClick` has returned by this point, so the dialog and any message box are closed
        ' and the timer is no longer needed.
        timer.Dispose()
        Return message
    End Function

    <Fact>
    Public Sub SavingWritesTheFilledTemplateAndReportsAFailure()
        Dim controller As clsDocOutPutCommon = StartController(clsDocOutPutCommon.EnumSoftMode.売買, CreateDatabase("B7ProDB.mdb"), "")
        Dim template As String = Folder.File("契約書.xls")
        Dim book As New NPOI.HSSF.UserModel.HSSFWorkbook()
        ' The cell holds the placeholder for 物件名, which the save should replace with the listing's
        ' name.
        book.CreateSheet("帳票").CreateRow(0).CreateCell(0).SetCellValue("[[ %物件名% ]]")
        Using stream As New FileStream(template, FileMode.Create)
            book.Write(stream)
        End Using
        ' The first 契約書 template now points at the workbook just written.
        controller.ListPath(clsDocOutPutCommon.EnumListCategory.契約書)(0) = template
        Using form As New Main()
            form.Show()
            ' Listing 2 sits in B_取扱物件 with the name 売家B.
            form.txtEstNo.Text = "2"

            ' A successful save shows no message box, so the result is Nothing.
            Assert.Null(SaveAs(form, Folder.File("out.xls")))
            Using stream As New FileStream(Folder.File("out.xls"), FileMode.Open)
                Assert.Equal("売家B", New NPOI.HSSF.UserModel.HSSFWorkbook(stream).GetSheet("帳票").GetRow(0).GetCell(0).StringCellValue)
            End Using

            ' No one can create a file in /proc: the failure is told, not dropped.
            Assert.StartsWith("帳票を出力できませんでした。", SaveAs(form, "/proc/out.xls"))
        End Using
    End Sub
End Class
