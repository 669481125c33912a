Imports VALDAVEX.Business.Ralvovik

''' <summary>
''' Usage: MONO_IOMAP=all mono BusinessExample.exe database-file image-folder
''' </summary>
Module Program

    Sub Main(ByVal args As String())
        ' データベースのシリーズとバージョン
        Using checker As New SeriesChecker(args(0), "")
            ' The checker is disposed when the Using block ends, after the series and version have
            ' been printed.
            Console.WriteLine("Series: " & checker.GetSeriesName() & ", version " & checker.GetVersion())
        End Using

        ' 変換
        Dim number As Integer, type As String = String.Empty
        ' number and type are ByRef, so the call fills them before they are printed.
        BusinessConverter.ParseRoomPlans("3LDK", number, type)
        Console.WriteLine("3LDK: " & number & " + " & type & ", sort number " & BusinessConverter.RoomPlansNumber(number, type))
        Console.WriteLine("2024年2月下旬: " & BusinessConverter.SeasonToDate("2024年2月下旬"))
        Console.WriteLine("Age of a 1990/04/01 birthday: " & BusinessConverter.BirthdayToAge("1990/04/01"))

        ' 物件 12 の画像を物件 13 にコピー (売買: image-folder/B_jpeg/<index>/k12p<index>.jpg)
        Dim images As New ImageFilesOperator(BusinessEnumConstants.EnumEditionType.売買) With {.ApplicationPath = args(1)}
        ' MaxCount elements, all False, and the same array is passed for both flag arguments
        ' below.
        Dim pubs(ImageFilesOperator.MaxCount - 1) As Boolean
        images.CopyAll(12, 13, 0, 0, pubs, pubs, 0, 0)
        ' Finds every file in any subfolder with "13p" in its name, which matches the
        ' k13p<index>.jpg names of the copies.
        For Each file As String In IO.Directory.GetFiles(args(1), "*13p*", IO.SearchOption.AllDirectories)
            Console.WriteLine("Copied: " & file)
        Next
    End Sub

End Module
