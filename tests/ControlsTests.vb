Imports System.Drawing
Imports System.Windows.Forms
Imports VALDAVEX.Windows.Forms

''' <summary>
''' xUnit makes a fresh instance for each test, so each test has its own shown form, disposed
''' afterwards. Showing the form first gives added controls real window handles, which painting and
''' message calls need.
''' </summary>
Public Class ControlsTests
    Implements IDisposable

    Private ReadOnly _form As New Form() With {.Width = 500, .Height = 300}

    Public Sub New()
        _form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _form.Dispose()
    End Sub

    ''' <summary>
    ''' Places the control on the shown form and returns it with its own type, so a test can build
    ''' and add it in one expression.
    ''' </summary>
    Private Function Add(Of T As Control)(ByVal control As T) As T
        _form.Controls.Add(control)
        Return control
    End Function

    <Fact>
    Public Sub TextBoxTakesOnlyPermittedCharacters()
        Dim box As RLTextBox = Add(New RLTextBox() With {.AvailableType = RLTextBox.EnumAvailableType.Int})
        ' For Int, the letter and ';' are dropped, while the digits and both signs are kept.
        TypeChars(box, "-1a2;+")
        Assert.Equal("-12+", box.Text)

        ' Denied characters lose even against user-defined ones, which may be set after the type, as the
        ' designer writes them.
        box.Text = ""
        box.AvailableType = RLTextBox.EnumAvailableType.UserDefine
        box.DefineChars = "ab;"
        ' 'a' and 'b' are typed. 'c' is not defined, and ';' is refused even though it is defined.
        ' The backspace removes 'b', which leaves "a".
        TypeChars(box, "abc;" & vbBack)
        Assert.Equal("a", box.Text)

        box.Text = ""
        box.AvailableType = RLTextBox.EnumAvailableType.None
        box.DeniedChars = "x"
        ' With type None only the DeniedChars 'x' is refused. ';' passes, and Escape adds nothing.
        TypeChars(box, "a;x" & ChrW(27))
        Assert.Equal("a;", box.Text)
    End Sub

    <Fact>
    Public Sub TextBoxCleansOnEnterAndFormatsOnLeave()
        Dim box As RLTextBox = Add(New RLTextBox() With {.AvailableType = RLTextBox.EnumAvailableType.UInt})
        box.Text = "12,345a"
        ' OnEnter strips everything but digits for editing, turning 12,345a into 12345. OnLeave
        ' puts the thousands separators back.
        CallMember(box, "OnEnter", EventArgs.Empty)
        Assert.Equal("12345", box.Text)
        CallMember(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("12,345", box.Text)

        box.AvailableType = RLTextBox.EnumAvailableType.Value
        ' On leave, Value shows two decimals with grouping, so -1234.5 becomes -1,234.50.
        box.Text = "-1234.5"
        CallMember(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("-1,234.50", box.Text)
        ' Text that does not parse as a number is left as typed.
        box.Text = "1.2.3"
        CallMember(box, "OnLeave", EventArgs.Empty)
        Assert.Equal("1.2.3", box.Text)

        box.AvailableType = RLTextBox.EnumAvailableType.Number
        ' MaxLength does not limit text that is set in code, so the cut to 987 comes from OnEnter.
        box.MaxLength = 3
        box.Text = "98765"
        CallMember(box, "OnEnter", EventArgs.Empty)
        Assert.Equal("987", box.Text)
    End Sub

    <Fact>
    Public Sub ReadOnlyTextBoxSwapsItsMenu()
        Dim box As RLTextBox = Add(New RLTextBox() With {.Text = "固定"})
        ' Read-only puts an empty menu in place of the user's menu. Lifting it brings back the
        ' very same instance.
        Dim menu As New ContextMenu(New MenuItem() {New MenuItem("貼り付け")})
        box.ContextMenu = menu
        box.ReadOnly = True
        Assert.True(box.ReadOnly)
        Assert.Empty(box.ContextMenu.MenuItems)
        box.ReadOnly = False
        Assert.False(box.ReadOnly)
        Assert.Same(menu, box.ContextMenu)
    End Sub

    <Fact>
    Public Sub ComboBoxFiltersKeysAndText()
        Dim combo As RLComboBox = Add(New RLComboBox() With {.AvailableType = RLComboBox.EnumAvailableType.UValue})
        ' Sends each character as a WM_CHAR (&H102) message. True means the control swallowed the
        ' key, that is, refused it.
        Dim handled = Function(c As Char) CBool(CallMember(combo, "ProcessKeyEventArgs", Message.Create(combo.Handle, &H102, New IntPtr(AscW(c)), IntPtr.Zero)))
        Assert.True(handled("a"c))
        Assert.True(handled(";"c))
        ' For UValue a letter and ';' are refused, while a digit passes.
        Assert.False(handled("5"c))

        combo.Text = "1a2.5;"
        ' OnTextUpdate drops refused characters from text that was set. OnLeave then pads the
        ' number to two decimals.
        CallMember(combo, "OnTextUpdate", EventArgs.Empty)
        Assert.Equal("12.5", combo.Text)
        CallMember(combo, "OnLeave", EventArgs.Empty)
        Assert.Equal("12.50", combo.Text)

        ' User-defined characters may be set after the type, as the designer writes them.
        combo.AvailableType = RLComboBox.EnumAvailableType.UserDefine
        combo.DefineChars = "5"
        ' With DefineChars set to "5", only that digit passes.
        Assert.True(handled("a"c))
        Assert.False(handled("5"c))

        ' Read-only swallows every key and restores the user's look and menu when lifted.
        Dim menu As New ContextMenu()
        combo.ContextMenu = menu
        combo.DropDownStyle = ComboBoxStyle.DropDownList
        ' While read-only, every key is swallowed and the style switches to DropDown with another
        ' menu. Lifting read-only restores the list style and the original menu, and keys pass
        ' again.
        combo.ReadOnly = True
        Assert.True(handled("5"c))
        Assert.Equal(ComboBoxStyle.DropDown, combo.DropDownStyle)
        Assert.NotSame(menu, combo.ContextMenu)
        combo.ReadOnly = False
        Assert.Equal(ComboBoxStyle.DropDownList, combo.DropDownStyle)
        Assert.Same(menu, combo.ContextMenu)
        Assert.False(handled("5"c))
    End Sub

    ''' <summary>
    ''' Builds three rows, 物件1 to 物件3, with amounts 100, 200 and 300. The two flags switch the
    ''' custom renderer and the row-number header.
    ''' </summary>
    Private Function MakeGrid(ByVal renderer As Boolean, ByVal numbering As Boolean) As RLDataGridView
        Dim table As New DataTable()
        table.Columns.Add("名前")
        table.Columns.Add("金額")
        For i As Integer = 1 To 3
            table.Rows.Add("物件" & i, i * 100)
        Next
        Dim grid As RLDataGridView = Add(New RLDataGridView() With {.Dock = DockStyle.Fill, .AllowApplyRenderer = renderer, .AllowNumberingRowsHeader = numbering})
        grid.DataSource = table
        Return grid
    End Function

    Private Function Snapshot(ByVal grid As RLDataGridView) As Bitmap
        ' DrawToBitmap renders the grid off screen, so its pixels can be checked without a screen
        ' capture.
        Dim bmp As New Bitmap(grid.Width, grid.Height)
        grid.DrawToBitmap(bmp, New Rectangle(0, 0, grid.Width, grid.Height))
        Return bmp
    End Function

    ''' <summary>Dark pixels, such as text, in the rectangle.</summary>
    Private Function InkIn(ByVal bmp As Bitmap, ByVal area As Rectangle) As Integer
        ' A pixel with brightness below 0.4 counts as ink. The right and bottom edges are
        ' exclusive, as Rectangle defines them.
        Dim count As Integer = 0
        For x As Integer = area.Left To area.Right - 1
            For y As Integer = area.Top To area.Bottom - 1
                If bmp.GetPixel(x, y).GetBrightness() < 0.4 Then count += 1
            Next
        Next
        Return count
    End Function

    <Fact>
    Public Sub GridPaintsOfficeColoursAndRowNumbers()
        Dim grid As RLDataGridView = MakeGrid(True, True)
        ' The grid sets its own background colour and a narrow row header width.
        Assert.Equal(Color.WhiteSmoke, grid.BackgroundColor)
        Assert.Equal(25, grid.RowHeadersWidth)
        Dim table As New OfficeStyleColorTable()
        Dim bmp As Bitmap = Snapshot(grid)
        Dim used As New HashSet(Of Integer)
        ' Every pixel's colour is gathered, so the grid line colour only has to appear somewhere.
        For x As Integer = 0 To bmp.Width - 1 Step 1
            For y As Integer = 0 To bmp.Height - 1 Step 1
                used.Add(bmp.GetPixel(x, y).ToArgb())
            Next
        Next
        Assert.Contains(table.GridColor.ToArgb(), used)
        ' The column header's lower half is the renderer's blue gradient.
        Dim headerCell As Rectangle = grid.GetCellDisplayRectangle(0, -1, False)
        ' The sample is taken at mid width, four pixels above the header's bottom edge. Blue must
        ' exceed red by more than 10.
        Dim shade As Color = bmp.GetPixel(headerCell.X + headerCell.Width \ 2, headerCell.Bottom - 4)
        Assert.True(shade.B > shade.R + 10, shade.ToString())
        ' Below the last row, row-height bands are ruled across the whole width.
        Dim lastBottom As Integer = grid.GetRowDisplayRectangle(grid.RowCount - 1, False).Bottom
        ' One row height below the last row's bottom and 10 pixels in from the right edge, past
        ' every column, the pixel must have the grid line colour.
        Assert.Equal(table.GridColor.ToArgb(), bmp.GetPixel(grid.Width - 10, lastBottom + grid.RowTemplate.Height).ToArgb())

        ' The third row's header carries its number only when numbering is on.
        Dim header As Rectangle = grid.GetCellDisplayRectangle(-1, 2, False)
        ' The rectangle shrinks by 3 pixels on each side, so the header's borders do not count as
        ' ink.
        header.Inflate(-3, -3)
        Assert.True(InkIn(bmp, header) > 0)
        grid.AllowNumberingRowsHeader = False
        ' A new snapshot is needed after the switch, because the old bitmap still shows the
        ' number.
        Assert.Equal(0, InkIn(Snapshot(grid), header))
    End Sub

    <Fact>
    Public Sub ColumnChooserShowsAndHidesColumns()
        Dim grid As RLDataGridView = MakeGrid(False, False)
        ' 名前 is barred from the chooser, so its list holds only 金額.
        grid.AllowShowColumnChooser = True
        grid.ProhibitColumnChooserHeaders = New String() {"名前"}
        ' Mono raises no cell click for the top-left corner, and its base handler cannot look that
        ' cell up, so the override is called as Windows would call it and the base's failure ignored.
        Try
            ' Row and column -1 address the top-left corner cell, here clicked with the right
            ' button.
            CallMember(grid, "OnCellMouseClick", New DataGridViewCellMouseEventArgs(-1, -1, 1, 1, New MouseEventArgs(MouseButtons.Right, 1, 1, 1, 0)))
        Catch ex As Reflection.TargetInvocationException When TypeOf ex.InnerException Is ArgumentOutOfRangeException
        End Try

        ' The chooser's list is a private field, so reflection is used to reach it.
        Dim list As CheckedListBox = CType(GetType(RLDataGridView).GetField("_checkedListBox", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(grid), CheckedListBox)
        Assert.Equal(New Object() {"金額"}, list.Items.Cast(Of Object)().ToArray())
        ' A checked item stands for a visible column. Unchecking it hides the column, and checking
        ' it shows the column again.
        Assert.True(list.GetItemChecked(0))
        list.SetItemChecked(0, False)
        Assert.False(grid.Columns("金額").Visible)
        list.SetItemChecked(0, True)
        Assert.True(grid.Columns("金額").Visible)
    End Sub

    <Fact>
    Public Sub StatusStripHostsAButtonAndATrackBar()
        Dim strip As StatusStrip = Add(New StatusStrip())
        Dim button As New StatusStripButton()
        Dim track As New StatusStripTrackBar()
        strip.Items.AddRange(New ToolStripItem() {button, track})
        Dim clicks As Integer = 0
        ' The hosted Button raises its own Click, and PerformClick goes through that event.
        AddHandler button.Button.Click, Sub() clicks += 1
        button.Button.PerformClick()
        track.TrackBar.Value = 7

        Assert.Equal(1, clicks)
        ' Adding the items to the strip makes it the parent of both hosted controls. Control gives
        ' the hosted TrackBar, read back here with the value 7.
        Assert.Same(strip, button.Button.Parent)
        Assert.Same(strip, track.TrackBar.Parent)
        Assert.Equal(7, CType(track.Control, TrackBar).Value)
    End Sub
End Class
