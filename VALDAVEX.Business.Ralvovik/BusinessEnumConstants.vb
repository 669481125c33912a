''' <summary>
''' Holds the enumerations shared by the business code. One picks between the two editions, and
''' ToSymbolString defaults to 売買. Each edition also gets its own four-state status enum, and these
''' do not line up numerically: 商談中 is 2 in one and 1 in the other. The last two enums cover image
''' visibility and fixed image slots 0 through 27.
''' </summary>
Public Class BusinessEnumConstants
    ''' <summary>
    ''' 賃貸 or 売買
    ''' </summary>
    Public Enum EnumEditionType
        賃貸 = 0
        売買 = 1
    End Enum
    ''' <summary>
    ''' 賃貸物件分類
    ''' </summary>
    Public Enum Enum賃貸物件分類
        通常 = 0
        部屋止 = 1
        商談中 = 2
        成約済 = 3
    End Enum
    ''' <summary>
    ''' 売買物件分類
    ''' </summary>
    Public Enum Enum売買物件分類
        通常 = 0
        商談中 = 1
        成約 = 2
        売止め = 3
    End Enum
    ''' <summary>
    ''' 画像公開分類
    ''' </summary>
    Public Enum Enum画像公開分類
        一般 = 0
        会員 = 1
    End Enum
    ''' <summary>
    ''' 画像番号
    ''' </summary>
    Public Enum Enum画像番号
        原紙 = 0
        間取1 = 1
        間取2 = 2
        図面 = 3
        写真1 = 4
        写真2 = 5
        写真3 = 6
        写真4 = 7
        写真5 = 8
        地図 = 9
        動画 = 10
        未使用1 = 11
        未使用2 = 12
        写真6 = 13
        写真7 = 14
        写真8 = 15
        写真9 = 16
        写真10 = 17
        写真11 = 18
        写真12 = 19
        写真13 = 20
        写真14 = 21
        写真15 = 22
        写真16 = 23
        写真17 = 24
        写真18 = 25
        写真19 = 26
        写真20 = 27
    End Enum

End Class
