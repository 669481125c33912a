Imports System.Drawing.Drawing2D

''' <summary>
''' Paints Office 2007 style hover fills for RLDataGridView cells and row headers.
''' </summary>
Public Class OfficeStyleRenderer

    Public Enum RenderingMode
        Office2007OrangeHover
        Office2007GrayHover
    End Enum

    ''' <summary>
    ''' 上半分と下半分で別のグラデーションを描き、立体的に塗りつぶします。
    ''' </summary>
    Public Sub Fill3DRectangle(ByVal rect As Rectangle, ByVal mode As RenderingMode, ByVal g As Graphics)
        ' An empty rectangle would make the LinearGradientBrush constructor throw, so it returns
        ' before any brush is built.
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return
        Dim colors As Color() = GetColors(mode)
        ' Integer division gives the upper half the smaller share: Height 5 gives an upper height
        ' of 2 and a lower part 3 high that starts at Y + 2.
        Dim upper As New Rectangle(rect.X, rect.Y, rect.Width, Math.Max(1, rect.Height \ 2))
        Dim lower As New Rectangle(rect.X, upper.Bottom, rect.Width, Math.Max(1, rect.Height - upper.Height))
        Using upperBrush As New LinearGradientBrush(upper, colors(0), colors(1), LinearGradientMode.Vertical), _
              lowerBrush As New LinearGradientBrush(lower, colors(2), colors(3), LinearGradientMode.Vertical), _
              borderPen As New Pen(colors(4))
            g.FillRectangle(upperBrush, upper)
            g.FillRectangle(lowerBrush, lower)
            ' DrawRectangle covers width + 1 by height + 1 pixels, so subtracting 1 keeps the
            ' border inside rect.
            g.DrawRectangle(borderPen, rect.X, rect.Y, rect.Width - 1, rect.Height - 1)
        End Using
    End Sub

    ''' <summary>
    ''' 上端の明るい色から下端の濃い色へのグラデーションで塗りつぶします。
    ''' </summary>
    Public Sub FillGradientRectangle(ByVal rect As Rectangle, ByVal mode As RenderingMode, ByVal g As Graphics)
        If rect.Width <= 0 OrElse rect.Height <= 0 Then Return
        Dim colors As Color() = GetColors(mode)
        ' A single gradient from the upper half's top colour to the lower half's top colour; no
        ' border is drawn.
        Using brush As New LinearGradientBrush(rect, colors(0), colors(2), LinearGradientMode.Vertical)
            g.FillRectangle(brush, rect)
        End Using
    End Sub

    ''' <summary>
    ''' 上半分の上端と下端、下半分の上端と下端、枠の色
    ''' </summary>
    Private Function GetColors(ByVal mode As RenderingMode) As Color()
        ' Any mode other than orange gets the gray colours; both arrays follow the five-colour
        ' order described above.
        If mode = RenderingMode.Office2007OrangeHover Then
            Return New Color() {Color.FromArgb(255, 252, 217), Color.FromArgb(255, 231, 162), _
                                Color.FromArgb(255, 215, 91), Color.FromArgb(255, 236, 174), Color.FromArgb(219, 206, 153)}
        End If
        Return New Color() {Color.FromArgb(250, 250, 250), Color.FromArgb(234, 234, 234), _
                            Color.FromArgb(218, 218, 218), Color.FromArgb(238, 238, 238), Color.FromArgb(190, 190, 190)}
    End Function

End Class
