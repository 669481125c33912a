Imports VALDAVEX.Business.Ralvovik
Imports VALDAVEX.Utilities

''' <summary>
''' The operator builds Windows paths; MONO_IOMAP=all (set by test.sh) lets them reach the files.
''' </summary>
Public Class ImageFilesOperatorTests
    Implements IDisposable

    Private ReadOnly _folder As New TempFolder()
    Private ReadOnly _op As New ImageFilesOperator(BusinessEnumConstants.EnumEditionType.売買)
    ''' <summary>
    ''' `New Boolean(27)` has indices 0 to 27, which makes 28 False flags, one for each character of
    ''' the 28-character code.
    ''' </summary>
    Private ReadOnly _none As Boolean() = New Boolean(27) {}
    Private ReadOnly _all As Boolean() = Enumerable.Repeat(True, 28).ToArray()

    Public Sub New()
        ' Every path the operator builds starts from this application path.
        _op.ApplicationPath = _folder.Path
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _folder.Dispose()
    End Sub

    ''' <summary>Creates a file (or, for a name ending in \, a folder) below the application path.</summary>
    Private Function Touch(ByVal relative As String, Optional ByVal text As String = "x") As String
        ' Backslashes are turned into slashes so this helper creates files itself, while the
        ' expected paths in the assertions keep the operator's backslashes.
        Dim full As String = Path.Combine(_folder.Path, relative.Replace("\", "/"))
        ' A trailing backslash means a folder only. For example, "B_html\a\" creates B_html/a with
        ' no file in it.
        If relative.EndsWith("\") Then
            Directory.CreateDirectory(full)
        Else
            Directory.CreateDirectory(Path.GetDirectoryName(full))
            File.WriteAllText(full, text)
        End If
        Return full
    End Function

    Private Function Exists(ByVal relative As String) As Boolean
        Return File.Exists(Path.Combine(_folder.Path, relative.Replace("\", "/")))
    End Function

    <Fact>
    Public Sub NamesAndPathsFollowIndexKindAndPublication()
        ' The application path is given a trailing backslash because the operator joins folder
        ' names straight onto it.
        Dim app As String = _folder.Path & "\"
        ' The letter before the number follows the kind argument (0 gives k, 1 gives m) and the
        ' number after p follows the item name. 写真1 gives 4, so the name is k12p4.jpg, while 写真21
        ' gives -1.
        Assert.Equal("k12p4.jpg", _op.GetImageFile(12, 0, "写真1"))
        Assert.Equal("k12p-1.jpg", _op.GetImageFile(12, 0, "写真21"))
        Assert.Equal(app & "B_html\4\m12p4.jpg", _op.GetImagePath(12, 1, "写真1", 0, True, 0))
        ' Publication 3 adds a kaiin folder, and the expected path keeps the doubled backslash
        ' that the operator produces.
        Assert.Equal(app & "B_html\\kaiin\4\m12p4.jpg", _op.GetImagePath(12, 1, "写真1", 0, True, 3))
        ' A fourth argument of 1 chooses B_jpeg, where 0 chooses B_html.
        Assert.Equal(app & "B_jpeg\4\m12p4.jpg", _op.GetImagePath(12, 1, "写真1", 1, True, 0))
        ' A final True asks for the folder only; 原紙 maps to index 0, so the result is B_jpeg\0\.
        Assert.Equal(app & "B_jpeg\0\", _op.GetImagePath(12, 1, "原紙", 0, True, 0, True))
        Assert.Equal(app & "B_draw\z12p3.txt", _op.GetDrawPath(12, 3))
        Assert.Equal(app & "B_plan\2\i12p2.zch", _op.GetPlanPath(12, 4, "間取2"))
        Assert.Equal("k12pa.mp4", _op.GetMovieFile(12, 0, "clip.mp4"))
        Assert.Equal("k12pax.htm", _op.GetBrowseFile(12, 0, "page.htm"))
        ' SetCode sets the character at the item's index. 写真1 is index 4, so the fifth character
        ' becomes 1. An unknown name returns the code unchanged.
        Assert.Equal("0000100000000000000000000000", _op.SetCode("写真1", New String("0"c, 28)))
        Assert.Equal("abc", _op.SetCode("不明", "abc"))

        Dim rental As New ImageFilesOperator(BusinessEnumConstants.EnumEditionType.賃貸) With {.ApplicationPath = app}
        ' The rental edition drops the B_ prefix, and 写真6 maps to folder and number 13.
        Assert.Equal(app & "jpeg\13\k5p13.jpg", rental.GetImagePath(5, 0, "写真6", 0, False, 0))
        ' A rental-edition operator refuses to build a drawing path.
        Assert.Throws(Of ApplicationException)(Function() New ImageFilesOperator(BusinessEnumConstants.EnumEditionType.賃貸).GetDrawPath(1, 0))
    End Sub

    <Fact>
    Public Sub CodeMarksTheFilesThatExist()
        Touch("B_html\a\")
        Touch("B_jpeg\0\k12p0.jpg")
        Touch("B_html\4\k12p4.jpg")
        Touch("B_draw\k12p3.txt")
        ' Property 123's movie and browse file are not property 12's.
        Touch("B_html\a\k123pa.mp4")
        Touch("B_html\a\k123pax.htm")
        ' Positions 0, 3 and 4 are marked, for the photo in B_jpeg\0, the drawing and the photo in
        ' B_html\4. Property 123's files leave the movie and browse positions unmarked even though
        ' their names begin with k12.
        Assert.Equal("1001100000000000000000000000", _op.GetCode(12, 0, 0, True, 0))
        ' The only browse file belongs to property 123, so the result is empty.
        Assert.Equal("", _op.GetBrowseFile(12, 0, 0, True, 0))
        Assert.True(_op.FileExists(12, 0, "図面", 0, True, 0))
        Assert.False(_op.FileExists(12, 0, "写真1", 0, False, 0))
    End Sub

    <Fact>
    Public Sub MovingToPublicFoldersRewritesTheDrawing()
        Touch("B_jpeg\4\k12p4.jpg")
        Touch("B_html\4\")
        Touch("B_jpeg\a\k12pa.mp4")
        Touch("B_jpeg\a\k12pax.htm")
        Touch("B_html\a\")
        ' The drawing lists two objects. Object-1 points at an index 9 image that does not exist,
        ' and Object-2 points at the photo that will move.
        Dim draw As String = Touch("B_draw\k12p3.txt", "[Global]" & vbLf & "Count=2" & vbLf & "[Object-1]" & vbLf & "File=\B_jpeg\9\k12p9.jpg" & vbLf & "[Object-2]" & vbLf & "File=\B_jpeg\4\k12p4.jpg" & vbLf)

        ' With every flag set in the second array, the photo, movie and browse page move from
        ' B_jpeg to B_html.
        _op.MoveAll(12, 0, 0, 0, _none, _all, 0, 0)

        Assert.True(Exists("B_html\4\k12p4.jpg"))
        Assert.False(Exists("B_jpeg\4\k12p4.jpg"))
        Assert.True(Exists("B_html\a\k12pa.mp4"))
        Assert.True(Exists("B_html\a\k12pax.htm"))
        Using ini As New IniProfile(draw)
            ini.ApplicationName = "Object-1" : ini.KeyName = "File"
            ' The entry for the missing image is left exactly as written.
            Assert.Equal("\B_jpeg\9\k12p9.jpg", ini.GetString(""))
            ini.ApplicationName = "Object-2"
            ' The moved image's entry is rewritten to the B_html path, without the leading
            ' backslash it had before.
            Assert.Equal("B_html\4\k12p4.jpg", ini.GetString(""))
        End Using
    End Sub

    <Fact>
    Public Sub RenamingTheKindRenamesImagesPlansAndTheDrawing()
        Touch("B_jpeg\1\k12p1.jpg")
        Touch("B_plan\1\k12p1.zch")
        Touch("B_jpeg\a\")
        Dim draw As String = Touch("B_draw\k12p3.txt", "[Global]" & vbLf & "Count=1" & vbLf & "[Object-1]" & vbLf & "File=B_jpeg\1\k12p1.jpg" & vbLf)

        ' Changing the kind from 0 to 1 changes the prefix letter from k to m on images, plans and
        ' the drawing file itself.
        _op.RenameAll(12, 0, 1, 0, 0, _none, _none, 0, 0)

        Assert.True(Exists("B_jpeg\1\m12p1.jpg"))
        Assert.True(Exists("B_plan\1\m12p1.zch"))
        Assert.False(Exists("B_draw\k12p3.txt"))
        Using ini As New IniProfile(Path.Combine(_folder.Path, "B_draw/m12p3.txt"))
            ini.ApplicationName = "Object-1" : ini.KeyName = "File"
            ' The entry inside the renamed drawing follows the new image name.
            Assert.Equal("B_jpeg\1\m12p1.jpg", ini.GetString(""))
        End Using
    End Sub

    <Fact>
    Public Sub ImagesAreCopiedToAnotherPropertyAndDeleted()
        ' Distinct file contents let the asserts show that the copies hold the source bytes.
        Touch("B_jpeg\4\t12p4.jpg", "photo")
        Touch("B_jpeg\0\t12p0.jpg")
        Touch("B_html\0\")
        Touch("B_html\4\")
        Touch("B_jpeg\a\t12pa.mp4", "movie")
        ' The browse page names its movie, so copying it must rewrite that name for the new
        ' property.
        Touch("B_jpeg\a\t12pax.htm", "<param name=""Album"" value=""t12pa.mp4"">")
        Touch("B_html\a\")

        ' Copying from 12 to 40 puts the index 4 photo and the movie in B_html, keeps the index 0
        ' copy in B_jpeg and leaves the source files in place.
        Assert.True(_op.CopyAll(12, 40, 0, 0, _none, _all, 0, 0))
        Assert.Equal("photo", File.ReadAllText(Path.Combine(_folder.Path, "B_html/4/t40p4.jpg")))
        Assert.True(Exists("B_jpeg\0\t40p0.jpg"))
        Assert.True(Exists("B_jpeg\4\t12p4.jpg"))
        Assert.Equal("movie", File.ReadAllText(Path.Combine(_folder.Path, "B_html/a/t40pa.mp4")))
        ' The copied page now names t40pa.mp4, matching the copied movie.
        Assert.Equal("<param name=""Album"" value=""t40pa.mp4"">", File.ReadAllText(Path.Combine(_folder.Path, "B_html/a/t40pax.htm")))

        ' Deleting removes only property 12's files; property 40's copies stay.
        Assert.True(_op.DeleteAll(12, 0, _none, 0))
        Assert.False(Exists("B_jpeg\4\t12p4.jpg"))
        Assert.False(Exists("B_jpeg\0\t12p0.jpg"))
        Assert.False(Exists("B_jpeg\a\t12pa.mp4"))
        Assert.False(Exists("B_jpeg\a\t12pax.htm"))
        Assert.True(Exists("B_html\4\t40p4.jpg"))
        Assert.True(Exists("B_html\a\t40pa.mp4"))
    End Sub
End Class
