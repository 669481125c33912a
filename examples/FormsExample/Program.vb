Imports VALDAVEX.Windows.Forms

''' <summary>
''' Usage: mono FormsExample.exe (under a display, e.g. xvfb-run -a)
''' </summary>
Module Program

    Sub Main()
        ' Run blocks until the form is closed and then returns from Main.
        Application.Run(New ExampleForm())
    End Sub

End Module

Public Class ExampleForm
    Inherits Form

    Public Sub New()
        Text = "VALDAVEX.Windows.Forms"
        ClientSize = New Size(520, 320)

        ' 価格は数字のみ、間取りは半角英字のみ
        Dim price As New RLTextBox() With {.AvailableType = RLTextBox.EnumAvailableType.UInt, .Location = New Point(10, 10), .Width = 120}
        ' HalfRoma restricts typing to half-width letters, in the same way the UInt setting
        ' restricts the price box to digits.
        Dim plan As New RLComboBox() With {.AvailableType = RLComboBox.EnumAvailableType.HalfRoma, .Location = New Point(140, 10)}
        plan.Items.AddRange(New Object() {"LDK", "DK", "K"})

        Dim table As New DataTable()
        table.Columns.Add("物件名")
        table.Columns.Add("間取り")
        ' Typed as Integer so the prices are held as numbers, not as text like the first two
        ' columns.
        table.Columns.Add("価格", GetType(Integer))
        table.Rows.Add("売家A", "3LDK", 3500)
        table.Rows.Add("売家B", "2DK", 2200)
        ' An empty plan shows how the grid displays a blank cell.
        table.Rows.Add("売土地C", "", 1800)
        ' The grid is bound directly to the DataTable, so the columns are generated from the
        ' table's three columns.
        Dim grid As New RLDataGridView() With {.Location = New Point(10, 40), .Size = New Size(500, 240), .DataSource = table,
                                               .AllowApplyRenderer = True, .AllowNumberingRowsHeader = True, .AllowShowColumnChooser = True}

        Dim status As New StatusStrip()
        Dim clear As New StatusStripButton()
        clear.Button.Text = "クリア"
        ' The lambda captures price, so the button clears that text box.
        AddHandler clear.Button.Click, Sub() price.Text = String.Empty
        Dim zoom As New StatusStripTrackBar()
        ' With the default Minimum of 0 the value runs from 0 to 6, giving font sizes 9 to 15.
        zoom.TrackBar.Maximum = 6
        ' Each change builds a new Font: a value of 3 gives a size of 12 in the same family.
        AddHandler zoom.TrackBar.ValueChanged, Sub() grid.Font = New Font(grid.Font.FontFamily, 9 + zoom.TrackBar.Value)
        status.Items.AddRange(New ToolStripItem() {clear, zoom})

        ' The status strip is added last, and it holds both the button and the track bar.
        Controls.AddRange(New Control() {price, plan, grid, status})
    End Sub

End Class
