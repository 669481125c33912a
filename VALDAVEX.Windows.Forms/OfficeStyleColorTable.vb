''' <summary>
''' Office 2007 (blue) colours that RLDataGridView paints its grid, headers and cells with.
''' </summary>
Public Class OfficeStyleColorTable

    ''' <summary>罫線の色</summary>
    Public ReadOnly Property GridColor() As Color
        Get
            ' The three-argument FromArgb gives fully opaque colours in this table.
            Return Color.FromArgb(158, 182, 206)
        End Get
    End Property

    ''' <summary>列ヘッダー上端の色</summary>
    Public ReadOnly Property ColumnHeaderStartColor() As Color
        Get
            Return Color.FromArgb(249, 252, 253)
        End Get
    End Property

    ''' <summary>列ヘッダー上半分の下端の色</summary>
    Public ReadOnly Property ColumnHeaderMidColor1() As Color
        Get
            ' Start to Mid1 and Mid2 to End make two separate gradients, one for each half of the
            ' header, so the header has a step in colour at mid-height.
            Return Color.FromArgb(227, 235, 245)
        End Get
    End Property

    ''' <summary>列ヘッダー下半分の上端の色</summary>
    Public ReadOnly Property ColumnHeaderMidColor2() As Color
        Get
            Return Color.FromArgb(211, 222, 239)
        End Get
    End Property

    ''' <summary>列ヘッダー下端の色</summary>
    Public ReadOnly Property ColumnHeaderEndColor() As Color
        Get
            Return Color.FromArgb(226, 235, 248)
        End Get
    End Property

    ''' <summary>選択セルの色</summary>
    Public ReadOnly Property ActiveCellColor() As Color
        Get
            ' The same colour as the second stop of the orange hover in OfficeStyleRenderer.
            Return Color.FromArgb(255, 231, 162)
        End Get
    End Property

    ''' <summary>読み取り専用セルの色</summary>
    Public ReadOnly Property ReadonlyCellColor() As Color
        Get
            ' The same colour as the second stop of the gray hover.
            Return Color.FromArgb(234, 234, 234)
        End Get
    End Property

    ''' <summary>通常セルの色</summary>
    Public ReadOnly Property DefaultCellColor() As Color
        Get
            Return Color.White
        End Get
    End Property

End Class
