Imports VALDAVEX.Business.Ralvovik

''' <summary>
''' Pins BusinessConverter's results for fixed inputs: a letter per kind, parsing and ranking of
''' room plans, age from a birthday given as a Date or as text, and month-part text turned into a
''' day.
''' </summary>
Public Class BusinessConverterTests

    <Fact>
    Public Sub SymbolsExistOnlyForSalesKinds()
        ' Kinds 0 to 4 give one letter each, joined in order here. Kind 5 and the 賃貸 edition give
        ' empty text.
        Assert.Equal("kmtzi", String.Concat(Enumerable.Range(0, 5).Select(Function(i) BusinessConverter.ToSymbolString(i))))
        Assert.Equal("", BusinessConverter.ToSymbolString(5))
        Assert.Equal("", BusinessConverter.ToSymbolString(0, BusinessEnumConstants.EnumEditionType.賃貸))
    End Sub

    <Fact>
    Public Sub RoomPlanIsParsedAndSorted()
        ' These start values match no result, so the asserts below show that ParseRoomPlans wrote
        ' both ByRef arguments.
        Dim number As Integer = -1, type As String = "?"
        Assert.True(BusinessConverter.ParseRoomPlans("3LDK", number, type))
        Assert.Equal(3, number)
        Assert.Equal("LDK", type)
        ' The parsed pair feeds RoomPlansNumber: 3 with LDK gives 280, and 1 with lower-case r
        ' gives 10.
        Assert.Equal(280, BusinessConverter.RoomPlansNumber(number, type))
        Assert.Equal(10, BusinessConverter.RoomPlansNumber(1, "r"))

        ' No match keeps the caller's values; empty text fails.
        number = 7 : type = "K"
        Assert.True(BusinessConverter.ParseRoomPlans("ワンルーム", number, type))
        Assert.Equal(7, number)
        Assert.False(BusinessConverter.ParseRoomPlans("", number, type))

        ' A zero count or an unknown type gives -1.
        Assert.Equal(-1, BusinessConverter.RoomPlansNumber(0, "LDK"))
        Assert.Equal(-1, BusinessConverter.RoomPlansNumber(2, "XYZ"))
    End Sub

    <Fact>
    Public Sub AgeCountsOnlyBirthdaysThatHavePassed()
        ' A birthday exactly thirty years before today counts as 30. One day later it has not come
        ' yet this year, so the age is 29.
        Dim birthday As Date = Date.Today.AddYears(-30)
        Assert.Equal(30, BusinessConverter.BirthdayToAge(birthday))
        Assert.Equal(29, BusinessConverter.BirthdayToAge(birthday.AddDays(1)))
        ' Text in yyyy/MM/dd form gives the same age. Text that is no date gives 0 instead of an
        ' error.
        Assert.Equal(30, BusinessConverter.BirthdayToAge(birthday.ToString("yyyy/MM/dd")))
        Assert.Equal(0, BusinessConverter.BirthdayToAge("誕生日"))
    End Sub

    <Fact>
    Public Sub SeasonsBecomeDays()
        ' 上旬 becomes the 10th of the month and 中旬 the 20th.
        Assert.Equal("2024/03/10", BusinessConverter.SeasonToDate("2024年3月上旬"))
        Assert.Equal("2024/03/20", BusinessConverter.SeasonToDate("2024年3月中旬"))
        ' 下旬 becomes the month's last day, so February gives the 29th in a leap year and the 28th
        ' otherwise. A slash may stand in for 年 and 月.
        Assert.Equal("2024/02/29", BusinessConverter.SeasonToDate("2024年2月下旬"))
        Assert.Equal("2023/02/28", BusinessConverter.SeasonToDate("2023/2/下旬"))
        ' An explicit day is kept and padded to two digits. Text without a month gives empty text.
        Assert.Equal("2024/11/05", BusinessConverter.SeasonToDate("2024年11月5日"))
        Assert.Equal("", BusinessConverter.SeasonToDate("2024年春"))
    End Sub
End Class
