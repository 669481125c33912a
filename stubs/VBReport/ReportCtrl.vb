' Stand-in for the VB-Report report controls: the part that VBReport6.XlsxReportCtrl and
' VBReport.XlsReportCtrl.XlsReportCtrl share. It opens the Excel template with NPOI, reads and
' writes the cells of the page's sheet, and previews or writes the filled workbook. Only the
' members that the program calls are here.
Imports System.Diagnostics
Imports NPOI.SS.UserModel
Imports NPOI.SS.Util

Namespace VBReportCore

    ''' <summary>
    ''' A report control with its own option and output enumerations.
    ''' </summary>
    Public MustInherit Class ReportCtrl(Of TZoom, TVersion, TMax, TMode)
        Inherits ReportCtrlBase

        Public Property CtrlMode As TMode
        Public ReadOnly Property [Option] As New ReportOption(Of TZoom, TVersion)
        Public ReadOnly Property Out As New OutOperation(Of TVersion)(Me)

        Friend Overrides ReadOnly Property Options As ReportOptionBase
            Get
                Return [Option]
            End Get
        End Property

        ''' <summary>The last used column and row of the page's sheet, zero-based.</summary>
        Public Function GetMaxData(ByVal point As TMax) As Size
            Return MaxData()
        End Function
    End Class

    ''' <summary>
    ''' FileName names the template, Start.File opens it, Page.Begin picks the sheet that Pos and Cell
    ''' read and write, and Out previews or writes the result.
    ''' </summary>
    Public MustInherit Class ReportCtrlBase
        Inherits Control

        Private _workbook As IWorkbook = Nothing
        Private _sheet As ISheet = Nothing

        Public Property FileName As String = String.Empty
        Public Property TempPath As String = String.Empty
        Public ReadOnly Property Start As StartOperation
        Public ReadOnly Property Page As PageOperation

        Protected Sub New()
            Start = New StartOperation(Me)
            Page = New PageOperation(Me)
        End Sub

        Friend MustOverride ReadOnly Property Options As ReportOptionBase

        ''' <summary>The line colour of the shapes that Cell(...).Drawing adds.</summary>
        Friend Property DrawingLineColor As Color = Color.Black

        Friend ReadOnly Property Workbook As IWorkbook
            Get
                If _workbook Is Nothing Then Throw New InvalidOperationException("Start.File has not opened a template.")
                Return _workbook
            End Get
        End Property

        Friend ReadOnly Property Sheet As ISheet
            Get
                If _sheet Is Nothing Then Throw New InvalidOperationException("Page.Begin has not started a page.")
                Return _sheet
            End Get
        End Property

        ''' <summary>The template is read into memory, so it is never changed.</summary>
        Friend Sub OpenTemplate()
            Using stream As New FileStream(FileName, FileMode.Open, FileAccess.Read)
                _workbook = WorkbookFactory.Create(stream)
            End Using
            _sheet = Nothing
        End Sub

        Friend Sub BeginPage(ByVal sheetName As String)
            _sheet = Workbook.GetSheet(sheetName)
            If _sheet Is Nothing Then Throw New ArgumentException("No sheet named " & sheetName & " in " & FileName)
            Workbook.SetActiveSheet(Workbook.GetSheetIndex(_sheet))
        End Sub

        Friend Sub Close()
            _workbook = Nothing
            _sheet = Nothing
        End Sub

        ''' <summary>One cell, zero-based, column first.</summary>
        Public Function Pos(ByVal column As Integer, ByVal row As Integer) As CellRange
            Return New CellRange(Me, New CellRangeAddress(row, row, column, column))
        End Function

        ''' <summary>
        ''' A cell or range by address ("A1", "B12:D15"), or the cell whose text is the marker ("**NAME").
        ''' </summary>
        Public Function Cell(ByVal address As String) As CellRange
            If address.StartsWith("**") Then
                For Each r As IRow In Sheet
                    For Each c As ICell In r
                        If c.CellType = CellType.String AndAlso c.StringCellValue = address Then
                            Return New CellRange(Me, New CellRangeAddress(c.RowIndex, c.RowIndex, c.ColumnIndex, c.ColumnIndex))
                        End If
                    Next
                Next
                Throw New ArgumentException("No cell holds " & address)
            End If
            Return New CellRange(Me, CellRangeAddress.ValueOf(address))
        End Function

        Friend Function MaxData() As Size
            Dim lastColumn As Integer = 0
            For Each r As IRow In Sheet
                lastColumn = Math.Max(lastColumn, r.LastCellNum - 1)
            Next
            Return New Size(lastColumn, Math.Max(Sheet.LastRowNum, 0))
        End Function

        Friend Sub Save(ByVal path As String)
            Using stream As New FileStream(path, FileMode.Create, FileAccess.Write)
                Workbook.Write(stream)
            End Using
        End Sub

        Friend ReadOnly Property Extension As String
            Get
                Return If(TypeOf Workbook Is NPOI.HSSF.UserModel.HSSFWorkbook, ".xls", ".xlsx")
            End Get
        End Property
    End Class

    Public Class StartOperation
        Private ReadOnly _owner As ReportCtrlBase

        Friend Sub New(ByVal owner As ReportCtrlBase)
            _owner = owner
        End Sub

        ''' <summary>テンプレートを開きます。</summary>
        Public Sub File()
            _owner.OpenTemplate()
        End Sub
    End Class

    Public Class PageOperation
        Private ReadOnly _owner As ReportCtrlBase

        Friend Sub New(ByVal owner As ReportCtrlBase)
            _owner = owner
            Attr = New PageAttr(owner)
        End Sub

        Public ReadOnly Property Attr As PageAttr

        ''' <summary>Starts the page on the template's sheet of that name; pages is the page range.</summary>
        Public Sub Begin(ByVal sheetName As String, ByVal pages As String)
            _owner.BeginPage(sheetName)
        End Sub

        Public Sub [End]()
        End Sub
    End Class

    Public Class PageAttr
        Private ReadOnly _owner As ReportCtrlBase

        Friend Sub New(ByVal owner As ReportCtrlBase)
            _owner = owner
        End Sub

        ''' <summary>Centres the printed page horizontally, vertically or both (xlPageCenter...).</summary>
        Public WriteOnly Property Center As [Enum]
            Set(ByVal value As [Enum])
                Dim name As String = value.ToString()
                _owner.Sheet.HorizontallyCenter = name.EndsWith("Both") OrElse name.EndsWith("Horizontal")
                _owner.Sheet.VerticallyCenter = name.EndsWith("Both") OrElse name.EndsWith("Vertical")
            End Set
        End Property
    End Class

    Public Class ReportOption(Of TZoom, TVersion)
        Inherits ReportOptionBase

        Public Property ViewZoom As TZoom
        Public Property SaveVersion As TVersion
    End Class

    Public Class ReportOptionBase
        Public Property SaveMessage As String = String.Empty
        Public Property ExcelMode As Boolean
        Public Property OverFit As Boolean
        Public Property ViewCaption As String = String.Empty
        Public Property ViewSaveButtonHide As Boolean
    End Class

    ''' <summary>
    ''' One cell or range of the page's sheet. Value reads the top-left cell and writes every cell.
    ''' </summary>
    Public Class CellRange
        Private ReadOnly _owner As ReportCtrlBase
        Private ReadOnly _area As CellRangeAddress

        Friend Sub New(ByVal owner As ReportCtrlBase, ByVal area As CellRangeAddress)
            _owner = owner
            _area = area
        End Sub

        ''' <summary>Made on use, as Pos and Cell make a range for every cell they read.</summary>
        Public ReadOnly Property Attr As CellAttr
            Get
                Return New CellAttr(_owner, Me)
            End Get
        End Property

        Public ReadOnly Property Drawing As CellDrawing
            Get
                Return New CellDrawing(_owner, _area)
            End Get
        End Property

        Friend Iterator Function Cells(ByVal create As Boolean) As IEnumerable(Of ICell)
            Dim sheet As ISheet = _owner.Sheet
            For r As Integer = _area.FirstRow To _area.LastRow
                Dim row As IRow = sheet.GetRow(r)
                If row Is Nothing AndAlso create Then row = sheet.CreateRow(r)
                For c As Integer = _area.FirstColumn To _area.LastColumn
                    Dim cell As ICell = If(row Is Nothing, Nothing, row.GetCell(c))
                    If cell Is Nothing AndAlso create Then cell = row.CreateCell(c)
                    Yield cell
                Next
            Next
        End Function

        Public Property Value As Object
            Get
                Dim cell As ICell = Cells(False).First()
                If cell Is Nothing Then Return Nothing
                Dim type As CellType = If(cell.CellType = CellType.Formula, cell.CachedFormulaResultType, cell.CellType)
                Select Case type
                    Case CellType.String
                        Return cell.StringCellValue
                    Case CellType.Numeric
                        If DateUtil.IsCellDateFormatted(cell) Then Return cell.DateCellValue
                        Return cell.NumericCellValue
                    Case CellType.Boolean
                        Return cell.BooleanCellValue
                    Case Else
                        Return Nothing
                End Select
            End Get
            Set(ByVal value As Object)
                For Each cell As ICell In Cells(True)
                    If value Is Nothing Then
                        cell.SetCellType(CellType.Blank)
                    ElseIf TypeOf value Is Date Then
                        cell.SetCellValue(CDate(value))
                    ElseIf TypeOf value Is Boolean Then
                        cell.SetCellValue(CBool(value))
                    ElseIf TypeOf value Is String OrElse Not IsNumeric(value) Then
                        cell.SetCellValue(value.ToString())
                    Else
                        cell.SetCellValue(CDbl(value))
                    End If
                Next
            End Set
        End Property
    End Class

    Public Class CellAttr
        Private ReadOnly _owner As ReportCtrlBase
        Private ReadOnly _range As CellRange

        Friend Sub New(ByVal owner As ReportCtrlBase, ByVal range As CellRange)
            _owner = owner
            _range = range
        End Sub

        ''' <summary>The number format of the cells, as in Excel ("#,##0", "[$-411]ggge年m月d日").</summary>
        Public WriteOnly Property Format As String
            Set(ByVal value As String)
                Dim book As IWorkbook = _owner.Workbook
                For Each cell As ICell In _range.Cells(True)
                    Dim style As ICellStyle = book.CreateCellStyle()
                    style.CloneStyleFrom(cell.CellStyle)
                    style.DataFormat = book.CreateDataFormat().GetFormat(value)
                    cell.CellStyle = style
                Next
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Shapes drawn over a range. LineColor belongs to the control, so a colour set through one
    ''' Cell(...).Drawing applies to the shapes added next through any other; Init resets it.
    ''' </summary>
    Public Class CellDrawing
        Private ReadOnly _owner As ReportCtrlBase
        Private ReadOnly _area As CellRangeAddress

        Friend Sub New(ByVal owner As ReportCtrlBase, ByVal area As CellRangeAddress)
            _owner = owner
            _area = area
        End Sub

        Public Property LineColor As Color
            Get
                Return _owner.DrawingLineColor
            End Get
            Set(ByVal value As Color)
                _owner.DrawingLineColor = value
            End Set
        End Property

        ''' <summary>
        ''' Adds a shape covering the range, its corners moved by the offsets (in EMU). The shape takes
        ''' the size of the range, so width and height are not used. A .xls sheet gets a rectangle.
        ''' </summary>
        Public Sub AddShape(ByVal type As [Enum], Optional ByVal dx1 As Integer = 0, Optional ByVal dy1 As Integer = 0,
                            Optional ByVal dx2 As Integer = 0, Optional ByVal dy2 As Integer = 0,
                            Optional ByVal width As Integer = 0, Optional ByVal height As Integer = 0)
            Dim drawing As IDrawing = _owner.Sheet.CreateDrawingPatriarch()
            Dim anchor As IClientAnchor = drawing.CreateAnchor(dx1, dy1, dx2, dy2, _area.FirstColumn, _area.FirstRow, _area.LastColumn + 1, _area.LastRow + 1)
            If TypeOf drawing Is NPOI.XSSF.UserModel.XSSFDrawing Then
                Dim shape = CType(drawing, NPOI.XSSF.UserModel.XSSFDrawing).CreateSimpleShape(CType(anchor, NPOI.XSSF.UserModel.XSSFClientAnchor))
                shape.ShapeType = Convert.ToInt32(type)
                shape.SetLineStyleColor(LineColor.R, LineColor.G, LineColor.B)
            Else
                Dim shape = CType(drawing, NPOI.HSSF.UserModel.HSSFPatriarch).CreateSimpleShape(CType(anchor, NPOI.HSSF.UserModel.HSSFClientAnchor))
                shape.ShapeType = NPOI.HSSF.UserModel.HSSFSimpleShape.OBJECT_TYPE_RECTANGLE
                shape.SetLineStyleColor(LineColor.R, LineColor.G, LineColor.B)
            End If
        End Sub

        Public Sub Init()
            LineColor = Color.Black
        End Sub
    End Class

    Public Class OutOperation(Of TVersion)
        Private ReadOnly _owner As ReportCtrlBase

        Friend Sub New(ByVal owner As ReportCtrlBase)
            _owner = owner
        End Sub

        ''' <summary>Writes the filled workbook, in the template's format.</summary>
        Public Sub File(ByVal path As String)
            _owner.Save(path)
            _owner.Close()
        End Sub

        Public Sub File(ByVal path As String, ByVal version As TVersion)
            File(path)
        End Sub

        ''' <summary>Ends the report without writing anything.</summary>
        Public Sub Cancel()
            _owner.Close()
        End Sub

        ''' <summary>
        ''' Writes the filled page as PDF: the workbook is saved to a temporary file and handed to
        ''' LibreOffice's headless converter (soffice, Debian's libreoffice-calc-nogui).
        ''' </summary>
        Public Sub PDF(ByVal path As String)
            Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "vbreport-" & Guid.NewGuid().ToString("N"))
            Directory.CreateDirectory(folder)
            Try
                Dim workbookFile As String = IO.Path.Combine(folder, "report" & _owner.Extension)
                _owner.Save(workbookFile)
                Dim start As New ProcessStartInfo("soffice", "--headless --convert-to pdf --outdir """ & folder & """ """ & workbookFile & """") With {.UseShellExecute = False}
                Using converter As Process = Process.Start(start)
                    converter.WaitForExit()
                End Using
                Dim pdfFile As String = IO.Path.Combine(folder, "report.pdf")
                If Not IO.File.Exists(pdfFile) Then Throw New IOException("LibreOffice made no PDF of the report.")
                IO.File.Copy(pdfFile, path, True)
                _owner.Close()
            Catch ex As ComponentModel.Win32Exception
                Throw New InvalidOperationException("PDF output needs LibreOffice (soffice) installed.", ex)
            Finally
                Directory.Delete(folder, True)
            End Try
        End Sub

        ''' <summary>
        ''' Shows the filled page in a modal window titled ViewCaption, with a save button unless
        ''' ViewSaveButtonHide is set.
        ''' </summary>
        Public Sub PreView()
            Dim formatter As New DataFormatter()
            Using view As New Form(), grid As New DataGridView()
                view.Text = _owner.Options.ViewCaption
                view.Size = New Size(800, 600)
                view.StartPosition = FormStartPosition.CenterParent
                grid.Dock = DockStyle.Fill
                grid.ReadOnly = True
                grid.AllowUserToAddRows = False
                grid.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells
                Dim size As Size = _owner.MaxData()
                For c As Integer = 0 To size.Width
                    grid.Columns.Add("C" & c, CellReference.ConvertNumToColString(c))
                Next
                For r As Integer = 0 To size.Height
                    Dim row As IRow = _owner.Sheet.GetRow(r)
                    Dim values(size.Width) As Object
                    For c As Integer = 0 To size.Width
                        Dim cell As ICell = If(row Is Nothing, Nothing, row.GetCell(c))
                        values(c) = If(cell Is Nothing, String.Empty, formatter.FormatCellValue(cell))
                    Next
                    grid.Rows.Add(values)
                    grid.Rows(r).HeaderCell.Value = (r + 1).ToString()
                Next
                view.Controls.Add(grid)

                Dim buttons As New FlowLayoutPanel() With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .AutoSize = True}
                Dim closeButton As New Button() With {.Text = "閉じる", .DialogResult = DialogResult.Cancel}
                buttons.Controls.Add(closeButton)
                If Not _owner.Options.ViewSaveButtonHide Then
                    Dim saveButton As New Button() With {.Text = "保存"}
                    AddHandler saveButton.Click, Sub()
                                                     Using dialog As New SaveFileDialog()
                                                         dialog.Filter = "Excel (*" & _owner.Extension & ")|*" & _owner.Extension
                                                         If dialog.ShowDialog(view) = DialogResult.OK Then _owner.Save(dialog.FileName)
                                                     End Using
                                                 End Sub
                    buttons.Controls.Add(saveButton)
                End If
                view.Controls.Add(buttons)
                view.CancelButton = closeButton
                view.ShowDialog()
            End Using
            _owner.Close()
        End Sub
    End Class

End Namespace
