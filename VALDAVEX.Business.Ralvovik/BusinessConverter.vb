' Turns raw property and customer values into normalized forms: symbol letters, a room-plan count
' and layout pair, a single sortable room-plan code, an age in whole years, and a yyyy/MM/dd date
' from a Japanese season phrase. SeasonToDate depends on ParseDate to split its text first. All
' the other functions are independent, and none keeps shared state.
Imports System.Text.RegularExpressions

Public Class BusinessConverter
    Public Shared Function ToSymbolString(ByVal symbolValue As Integer, Optional ByVal editionValue As BusinessEnumConstants.EnumEditionType = BusinessEnumConstants.EnumEditionType.売買) As String
        ' Only the 売買 edition has a mapping, so any other edition falls through to the empty
        ' string at the end.
        Select Case editionValue
            Case BusinessEnumConstants.EnumEditionType.売買
                Select Case symbolValue
                    Case 0
                        Return "k"
                    Case 1
                        Return "m"
                    Case 2
                        Return "t"
                    Case 3
                        Return "z"
                    Case 4
                        Return "i"
                    Case Else
                        Return String.Empty
                End Select
        End Select
        Return String.Empty
    End Function

    Public Shared Function ParseRoomPlans(ByVal room As String, ByRef number As Integer, ByRef type As String) As Boolean
        ' In VB, Nothing also compares equal to String.Empty, so a missing room returns the
        ' default False without touching number or type.
        If room = String.Empty Then Exit Function
        Try
            ' The pattern takes leading digits then letters, so "3LDK" yields number 3 and type
            ' "LDK". When nothing matches, the function still returns True and leaves both ByRef
            ' values unchanged.
            Dim pattern As Regex = New Regex("(?<1>\d{1,})+(?<2>[A-Za-z]{1,})", RegexOptions.Compiled)
            Dim found As Match = pattern.Match(room)
            If found.Success Then
                Integer.TryParse(found.Groups(1).Value, number)
                type = found.Groups(2).Value
            End If
            Return True
        Catch ex As Exception
        End Try
    End Function

    Public Shared Function RoomPlansNumber(ByVal number As Integer, ByVal type As String) As Integer
        RoomPlansNumber = -1
        ' An unknown layout also returns -1, because room stays negative.
        If number <= 0 OrElse type = String.Empty Then Exit Function

        Dim room As Integer = -1
        Select Case type.ToUpper
            Case "R"
                room = 10
            Case "K"
                room = 20
            Case "SK"
                room = 30
            Case "DK"
                room = 40
            Case "LK"
                room = 50
            Case "SDK"
                room = 60
            Case "SLK"
                room = 70
            Case "LDK"
                room = 80
            Case "SLDK"
                room = 90
        End Select

        If room >= 0 Then
            ' The count fills the hundreds and the layout fills the tens, so 3 with "LDK" gives
            ' 2*100+80 = 280. Codes therefore sort by count first, then by layout.
            RoomPlansNumber = (number - 1) * 100 + room
        End If
    End Function

    Public Shared Function BirthdayToAge(ByVal dirthday As String) As Integer
        Dim valueDateTime As DateTime = Nothing
        ' An unparsable string yields age 0.
        If DateTime.TryParse(dirthday, valueDateTime) Then
            Return BirthdayToAge(valueDateTime)
        End If
        'return value
        Return 0
    End Function

    Public Shared Function BirthdayToAge(ByVal dirthday As DateTime) As Integer
        Dim age As Integer = 0
        'process
        Try
            Dim todayValue As Integer = DateTime.Today.ToString("yyyyMMdd")
            Dim birth As Integer = dirthday.ToString("yyyyMMdd")
            ' Both dates become yyyyMMdd integers. When today's month-day is below the birth
            ' month-day, the subtraction borrows from the year digits, so integer division by
            ' 10000 drops the unfinished year.
            age = (todayValue - birth) \ 10000
        Catch ex As Exception
        End Try
        'return value
        Return age
    End Function

    Public Shared Function SeasonToDate(ByVal seasonValue As String) As String
        Dim strY As String = String.Empty, strM As String = String.Empty, strD As String = String.Empty
        Dim result As String = String.Empty
        Try
            ''変換
            ParseDate(seasonValue, strY, strM, strD)
            '''(上旬{10}中旬{20}下旬{月最終日})
            Select Case strD
                Case "上旬"
                    strD = "10"
                Case "中旬"
                    strD = "20"
                Case "下旬"
                    ' The last day of the month comes from DaysInMonth, so month 2 of a leap year
                    ' gives 29.
                    strD = Date.DaysInMonth(strY, strM).ToString
            End Select
            '''日付変換
            result = String.Format("{0:0000}/{1:00}/{2:00}", CInt(strY), CInt(strM), CInt(strD))
        Catch ex As Exception
        End Try
        Return result
    End Function

    Public Shared Sub ParseDate(ByVal dateValue As String, ByRef year As String, ByRef month As String, ByRef day As String)
        dateValue = dateValue.Replace("年", "/")
        dateValue = dateValue.Replace("月", "/")
        dateValue = dateValue.Replace("日", "")
        ' The year and month markers become separators and the day marker is removed, so only "/"
        ' splits the text.
        Dim items() As String = dateValue.Split("/")
        Dim index As Integer = 1
        For Each item As String In items
            If index = 1 Then
                year = item
            ElseIf index = 2 Then
                month = item
            Else
                ' Every piece after the second overwrites day, so the last one wins. Input with
                ' fewer pieces leaves the remaining ByRef values as the caller passed them.
                day = item
            End If
            index += 1
        Next
    End Sub
End Class
