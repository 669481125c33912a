Imports DocOutput
Imports VALDAVEX.Utilities

''' <summary>
''' Every edition class's property query, run on the schema.
''' </summary>
Public Class EditionSqlTests
    Inherits ProgramTestBase

    ''' <summary>
    ''' For B5 and B6, both flags find listing 1 in B_物件. For the other editions, True finds listing
    ''' 2 or 4 in the 取扱 tables and False finds listing 3 or 5 in the 不要 tables.
    ''' </summary>
    Public Shared ReadOnly Property Editions As TheoryData(Of clsDBCommon, Long, Long, String)
        Get
            ' edition, listing found with bln True, listing found with bln False, a joined column
            Return New TheoryData(Of clsDBCommon, Long, Long, String) From {
                {New B5DataCommon(), 1, 1, "幅員4"},
                {New B6DataCommon(), 1, 1, "接面2"},
                {New B7DataCommon(), 2, 3, "諸費用名1"},
                {New B8DataCommon(), 2, 3, "接道種別1"},
                {New B9DataCommon(), 2, 3, "諸費用額1"},
                {New C5DataCommon(), 4, 5, "オーナー名"},
                {New C7DataCommon(), 4, 5, "諸費用名1"},
                {New C8DataCommon(), 4, 5, "諸費用額1"}}
        End Get
    End Property

    <Theory>
    <MemberData(NameOf(Editions))>
    Public Sub PropertyQueryReturnsItsListing(ByVal edition As clsDBCommon, ByVal current As Long, ByVal archived As Long, ByVal joined As String)
        ' The database file is named after the edition's `VersionNumber`, so each theory row
        ' builds its own file in the shared folder.
        OleDbDataHelper.ConnectionString = "Data Source=" & CreateDatabase(edition.VersionNumber & "ProDB.mdb")
        For Each pair In {New With {.Number = current, .Bln = True}, New With {.Number = archived, .Bln = False}}
            ' Calling the edition's default member with a listing number and a flag gives the SQL
            ' text that `SelectQuery` runs.
            Dim rows As DataRowCollection = OleDbDataHelper.SelectQuery(edition(pair.Number, pair.Bln)).Rows
            Assert.Equal(1, rows.Count)
            Assert.Equal(pair.Number, CLng(rows(0)("物件番号")))
            ' A non-null value in the joined column shows that the road or cost join matched rows
            ' for that listing.
            Assert.NotEqual(DBNull.Value, rows(0)(joined))
            ' The owner name comes from 業者マスタ row 20 through the listing's オーナーNo.
            Assert.Equal("大家 太郎", rows(0)("オーナー名"))
        Next
        ' No table holds listing 99, so the estimate query must return no rows rather than fail.
        Assert.Equal(0, OleDbDataHelper.SelectQuery(edition.GetEstItemSQL(99)).Rows.Count)
    End Sub
End Class
