' Extends the grid with three opt-in behaviours: a right-click column chooser, 1-based row numbers
' in the row headers, and a custom look for cells and column headers. The chooser is a
' CheckedListBox hosted in a ToolStripDropDown, both built once in the constructor. Each
' right-click on the top-left corner cell refills the list from the current columns, and ticking
' an item maps its text back to a column by header text. AllowApplyRenderer sets colours and sizes
' when assigned, and its field is read again on every click and paint to choose the custom
' drawing.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.Windows.Forms.VisualStyles
Imports System.Drawing.Text

Public Class RLDataGridView

    <DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        ' Runs the parameterless constructor first, so the chooser controls exist before the grid
        ' is added to the container.
        MyClass.New()

        'Windows.Forms クラス コンポーネント デザイナーのサポートに必要です。
        If Not (container Is Nothing) Then
            container.Add(Me)
        End If
    End Sub

#Region "Property"
    ''' <summary>
    ''' Holds the header texts offered by the chooser; it is refilled on every opening, so item
    ''' order follows Columns order.
    ''' </summary>
    Protected _checkedListBox As CheckedListBox
    Protected _columnChooser As ToolStripDropDown
    Protected _allowNumberingRowsHeader As Boolean = False
    Protected _allowShowColumnChooser As Boolean = False
    ''' <summary>
    ''' Starts empty so no header is excluded; the setter may also store Nothing, which
    ''' ProhibitColumnChooserExists accepts.
    ''' </summary>
    Protected _prohibitColumnChooserHeaders As String() = New String() {}
    Protected _allowApplyRenderer As Boolean = False
    Protected _backgroundColor As Color
    Protected _selectionForeColor As Color
    Protected _columnCellAlignment As DataGridViewContentAlignment
    Protected _rowHeadersWidth As Integer

    <DefaultValue("False"), Category("動作"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property AllowNumberingRowsHeader() As Boolean
        Get
            Return _allowNumberingRowsHeader
        End Get
        Set(ByVal value As Boolean)
            _allowNumberingRowsHeader = value
        End Set
    End Property

    <DefaultValue("False"), Category("ColumnChooser"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property AllowShowColumnChooser() As Boolean
        Get
            Return _allowShowColumnChooser
        End Get
        Set(ByVal value As Boolean)
            _allowShowColumnChooser = value
        End Set
    End Property

    <Category("ColumnChooser"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property ProhibitColumnChooserHeaders() As String()
        Get
            Return _prohibitColumnChooserHeaders
        End Get
        Set(ByVal value As String())
            _prohibitColumnChooserHeaders = value
        End Set
    End Property
    <Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Property AllowApplyRenderer() As Boolean
        Get
            Return _allowApplyRenderer
        End Get
        Set(ByVal value As Boolean)
            ' The field is stored before the preset is applied. Turning the flag off restores
            ' fixed system values rather than whatever was set before it was turned on.
            _allowApplyRenderer = value
            If value Then
                BackgroundColor = Color.WhiteSmoke
                DefaultCellStyle.SelectionForeColor = Color.Black
                ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                RowHeadersWidth = 25
            Else
                BackgroundColor = SystemColors.AppWorkspace
                DefaultCellStyle.SelectionForeColor = SystemColors.HighlightText
                ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                RowHeadersWidth = 41
            End If
        End Set
    End Property
#End Region

#Region "Initializer"
  ''' <summary>
  ''' The list's host has no padding or margin and AutoSize off, so the drop-down takes the exact
  ''' size that OnCellMouseClick gives the list. CheckOnClick lets one click toggle an item.
  ''' </summary>
  Public Sub New()
    InitializeComponent()
    _checkedListBox = New CheckedListBox
    _columnChooser = New ToolStripDropDown
    Dim listHost As New ToolStripControlHost(_checkedListBox)
    listHost.Padding = Padding.Empty
    listHost.Margin = Padding.Empty
    listHost.AutoSize = False
    _checkedListBox.CheckOnClick = True
    _columnChooser.Padding = Padding.Empty
    _columnChooser.Items.Add(listHost)

    AddHandler _checkedListBox.ItemCheck, AddressOf ColumnChooserItemCheck
  End Sub
#End Region

#Region "Column Chooser Section"
  Protected Overrides Sub OnCellMouseClick(ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs)
    ' Row and column index -1 together mean the top-left corner header cell, so only a right-click
    ' there opens the chooser.
    If AllowShowColumnChooser AndAlso e.Button = MouseButtons.Right AndAlso e.RowIndex = -1 AndAlso e.ColumnIndex = -1 Then
      _checkedListBox.Items.Clear()
      For Each col As DataGridViewColumn In Columns
        If Not ProhibitColumnChooserExists(_prohibitColumnChooserHeaders, col.HeaderText) Then
          _checkedListBox.Items.Add(col.HeaderText, col.Visible)
        End If
      Next
      ' Each item gets 16 pixels plus 7 for the frame, capped at 300: 5 items give 87, 20 items
      ' give 327, which is cut to 300.
      Dim itemsPlusUpDownHeight As Integer = _checkedListBox.Items.Count * 16 + 7
      _checkedListBox.Height = CType(IIf(itemsPlusUpDownHeight < 300, itemsPlusUpDownHeight, 300), Integer)
      _checkedListBox.Width = 200
      ' e.X and e.Y are relative to the clicked cell. The corner cell starts at the grid's
      ' top-left in left-to-right layout, so the drop-down opens at the click point.
      _columnChooser.Show(Me.PointToScreen(New Point(e.X, e.Y)))
    End If
    ' The base call runs in every case, so CellMouseClick handlers still fire, including after the
    ' chooser opens.
    MyBase.OnCellMouseClick(e)
  End Sub

  ''' <summary>
  ''' Matches by exact, case-sensitive string equality and returns True on the first hit. With
  ''' Nothing or no match, the function ends without a Return and yields False.
  ''' </summary>
  Protected Overridable Function ProhibitColumnChooserExists(ByVal prohibitColumns As String(), ByVal targetColumn As String) As Boolean
    If prohibitColumns IsNot Nothing Then
      For Each prohibitHeader As String In prohibitColumns
        If prohibitHeader.Equals(targetColumn) Then Return True
      Next
    End If
  End Function

  Protected Overridable Sub ColumnChooserItemCheck(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemCheckEventArgs)
    ' Item text is the header text, so when two columns share a header only the first one in
    ' Columns is shown or hidden.
    Dim columnToChangeHeaderText As String = _checkedListBox.Items(e.Index).ToString()
    For Each col As DataGridViewColumn In Me.Columns
      If col.HeaderText = columnToChangeHeaderText Then
        ' The check state is masked with Checked (value 1): Checked shows the column, while
        ' Unchecked (0) and Indeterminate (2) both hide it. This runs before the list commits the
        ' new state.
        col.Visible = (e.NewValue And CheckState.Checked) <> 0
        Exit For
      End If
    Next
  End Sub

#End Region

#Region "RowSelect Renderer Section"
  Protected Overrides Sub OnCellClick(ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)
    If _allowApplyRenderer Then
      ' In renderer mode a click starts editing at once, and the False argument leaves the cell
      ' text unselected.
      Me.BeginEdit(False)
    End If
    MyBase.OnCellClick(e)
  End Sub

  Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base paint runs first, so its background does not cover the filler lines drawn
        ' below. Any exception while drawing them is dropped.
        MyBase.OnPaint(e)
        Try
            If _allowApplyRenderer Then
                ' The filler spacing comes from the row template, not from the real heights of the
                ' rows.
                Dim rowHeight As Integer = MyBase.RowTemplate.Height
                ' The last row's rectangle is in control coordinates, and empty (bottom 0) while
                ' that row is scrolled out of view.
                Dim lastDrawnPosition As Integer = Me.GetRowDisplayRectangle(Me.RowCount - 1, False).Bottom
                Dim colorTable As New OfficeStyleColorTable
                ' Filler is drawn only when the last row is on screen and ends above the control's
                ' bottom edge. With no rows, index -1 makes the call above throw, and the catch
                ' ends the drawing.
                If lastDrawnPosition > 0 AndAlso lastDrawnPosition < Me.Height Then

                    Using gridPen As New Pen(colorTable.GridColor)
                        ' Example: last row bottom 100, row height 25, control height 180.
                        ' Rectangles start at 100, 125, 150 and 175, and the last one runs past
                        ' the edge.
                        For i As Integer = lastDrawnPosition To Me.Height Step rowHeight
                            e.Graphics.DrawRectangle(gridPen, New Rectangle(0, i, Me.Width, rowHeight))
                        Next
                    End Using
                End If
            End If
        Catch ex As Exception
        End Try
  End Sub

  Protected Overrides Sub OnCellPainting(ByVal e As DataGridViewCellPaintingEventArgs)
    If _allowApplyRenderer Then
      e.Graphics.SmoothingMode = SmoothingMode.HighQuality
      e.Graphics.TextRenderingHint = TextRenderingHint.ClearTypeGridFit

      ' Setting Handled suppresses default painting. The helpers draw the background, then
      ' PaintContent draws the cell's content over it. A negative row index covers the column
      ' headers and the corner cell.
      e.Handled = True
      If e.RowIndex < 0 Then
        DrawColumnHeader(e)
      Else
        DrawCell(e)
      End If
      e.PaintContent(e.CellBounds)
    End If
    ' Row numbers are drawn after the renderer branch. e.Paint repaints every part of the row
    ' header first, then row index 0 is shown as "1", right-aligned and inset by 2 pixels.
    If _allowNumberingRowsHeader AndAlso e.ColumnIndex < 0 And e.RowIndex >= 0 Then
      e.Paint(e.ClipBounds, DataGridViewPaintParts.All)
      Dim rectRowHeader As Rectangle = e.CellBounds
      rectRowHeader.Inflate(-2, -2)
      TextRenderer.DrawText(e.Graphics, (e.RowIndex + 1).ToString, e.CellStyle.Font, rectRowHeader, e.CellStyle.ForeColor, TextFormatFlags.Right Or TextFormatFlags.VerticalCenter)
      e.Handled = True
    End If
    ' The base call still raises CellPainting, so handlers receive the Handled value set here.
    MyBase.OnCellPainting(e)
  End Sub

  ''' <summary>
  ''' 列ヘッダーを描画する
  ''' </summary>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Protected Sub DrawColumnHeader(ByVal e As DataGridViewCellPaintingEventArgs)
    Dim cellHeight As Integer = e.CellBounds.Height
    Dim cellWidth As Integer = e.CellBounds.Width
    ' The top 40% of the header takes the first gradient and the rest takes the second. With a
    ' height of 23, 9.2 converts to 9, leaving a lower band 15 high.
    Dim border As Integer = CType(cellHeight * 0.4, Integer)
    Dim colorTable As New OfficeStyleColorTable
    Dim upperRectFrame As New Rectangle(e.CellBounds.X, e.CellBounds.Y, cellWidth, border)
    Dim lowerRectFrame As New Rectangle(e.CellBounds.X, border, cellWidth, (cellHeight - border) + 1)
    Dim upperHalfPainter As New LinearGradientBrush(upperRectFrame, colorTable.ColumnHeaderStartColor, colorTable.ColumnHeaderMidColor1, LinearGradientMode.Vertical)
    Dim lowerHalfPainter As New LinearGradientBrush(lowerRectFrame, colorTable.ColumnHeaderMidColor2, colorTable.ColumnHeaderEndColor, LinearGradientMode.Vertical)
    Dim borderBoxPainter As New Pen(colorTable.GridColor, 1)

    Dim fmt As New StringFormat
    fmt.Alignment = StringAlignment.Center
    fmt.FormatFlags = StringFormatFlags.DisplayFormatControl
    fmt.LineAlignment = StringAlignment.Center

    With e.Graphics
      .FillRectangle(upperHalfPainter, upperRectFrame)
      .FillRectangle(lowerHalfPainter, lowerRectFrame)
      ' The border is drawn last so it stays visible over both gradient bands.
      .DrawRectangle(borderBoxPainter, e.CellBounds)
    End With
    upperHalfPainter.Dispose() : lowerHalfPainter.Dispose() : borderBoxPainter.Dispose() : fmt.Dispose()
  End Sub

  Protected Sub DrawCell(ByVal e As DataGridViewCellPaintingEventArgs)
    Dim rectFrame As New Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height)
    Dim borderRectFrame As New Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, e.CellBounds.Height)
    Dim colorTable As New OfficeStyleColorTable
    Dim borderColor As Color
    Dim cellBackColor As Color
    Dim borderBoxPainter As Pen

    ' States are compared as exact flag sets, so any extra flag (Frozen, for example) drops to the
    ' other branch. A selected, displayed cell, with or without Resizable, gets the active colour.
    If e.State = (DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected Or DataGridViewElementStates.Displayed) _
        Or e.State = (DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected Or DataGridViewElementStates.Resizable Or DataGridViewElementStates.Displayed) Then
      borderColor = colorTable.GridColor
      cellBackColor = colorTable.ActiveCellColor
      borderBoxPainter = New Pen(borderColor, 1)
    Else
      borderColor = colorTable.GridColor
      borderBoxPainter = New Pen(borderColor, 1)
      ' Only a selected cell whose state also has ReadOnly and Resizable, and no other flag, gets
      ' the read-only colour. Every other cell gets the default colour.
      If e.State = (DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected Or DataGridViewElementStates.Displayed Or _
                    DataGridViewElementStates.ReadOnly Or DataGridViewElementStates.Resizable) Then
        cellBackColor = colorTable.ReadonlyCellColor
      Else
        cellBackColor = colorTable.DefaultCellColor
      End If
    End If
    ' A negative column index is a row header, so the cell colour above is replaced by the
    ' header's middle colour.
    If e.ColumnIndex < 0 Then
      cellBackColor = colorTable.ColumnHeaderMidColor2
    End If
    With e.Graphics
      Using cellBrush As New SolidBrush(cellBackColor)
        .FillRectangle(cellBrush, e.CellBounds)
      End Using
      Dim renderer As New OfficeStyleRenderer
      ' The orange 3D fill applies only to the exact Visible, Selected and Displayed set, so a
      ' Resizable selected cell keeps the plain active colour.
      If e.State = (DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected Or DataGridViewElementStates.Displayed) Then
        renderer.Fill3DRectangle(e.CellBounds, OfficeStyleRenderer.RenderingMode.Office2007OrangeHover, e.Graphics)
      End If
      If e.ColumnIndex < 0 Then
        If e.State = (DataGridViewElementStates.Displayed Or DataGridViewElementStates.Visible Or DataGridViewElementStates.Selected) Then
          renderer.FillGradientRectangle(e.CellBounds, OfficeStyleRenderer.RenderingMode.Office2007OrangeHover, e.Graphics)
        Else
          renderer.FillGradientRectangle(e.CellBounds, OfficeStyleRenderer.RenderingMode.Office2007GrayHover, e.Graphics)
        End If
      End If

      .DrawRectangle(borderBoxPainter, e.CellBounds)
      ' The second rectangle starts at the cell's top and is as tall as the whole grid, so its
      ' sides run on below the cell as vertical grid lines.
      .DrawRectangle(borderBoxPainter, New Rectangle(e.CellBounds.X, e.CellBounds.Y, e.CellBounds.Width, Me.Height))
    End With
    ' Only the pen needs manual disposal here; the brush is released by its Using block.
    borderBoxPainter.Dispose()
  End Sub
#End Region

End Class
