Imports VALDAVEX.Utilities

Public Class XMLProfileTests

    <Fact>
    Public Sub ValuesWrittenAreReadBackFromTheFile()
        Using folder As New TempFolder()
            Dim file As String = folder.File("settings.xml")
            ' Values are on disk once the writer is disposed. Writing the same path twice keeps
            ' only the last value, and an attribute path works like an element path.
            Using writer As New XMLProfile(file, "Config")
                writer.XPathQuery = "Db/Server" : writer.SetString("localhost")
                writer.XPathQuery = "Db/Port" : writer.SetInteger(5432)
                writer.XPathQuery = "Db/@mode" : writer.SetString("yes")
                writer.XPathQuery = "Db/Server" : writer.SetString("db.local")
            End Using

            Using reader As New XMLProfile(file, "Config")
                reader.XPathQuery = "Db/Server"
                Assert.Equal("db.local", reader.GetString(""))
                reader.XPathQuery = "Db/Port"
                Assert.Equal(5432, reader.GetInteger(0))
                reader.XPathQuery = "Db/@mode"
                ' The stored "yes" reads as True.
                Assert.True(reader.GetBoolean(False))
                reader.XPathQuery = "Db/Server"
                ' Typed getters fall back to their default when the text does not parse:
                ' "db.local" gives -1 as an integer and False as a boolean.
                Assert.Equal(-1, reader.GetInteger(-1))
                Assert.False(reader.GetBoolean(True))
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub MissingNodesGiveDefaultsOrThrowWhenAsked()
        Using folder As New TempFolder()
            ' A file in a folder that does not exist is not an error by default, and every getter
            ' returns its default.
            Using profile As New XMLProfile(folder.File("none\settings.xml"), "Config")
                profile.XPathQuery = "Db/Server"
                Assert.Equal("none", profile.GetString("none"))
                Assert.Equal(7, profile.GetInteger(7))
                Assert.True(profile.GetBoolean(True))

                ' With AllowNodeNullReference set, a missing node throws NullReferenceException
                ' for reads and writes instead.
                profile.AllowNodeNullReference = True
                Assert.Throws(Of NullReferenceException)(Function() profile.GetString("none"))
                Assert.Throws(Of NullReferenceException)(Sub() profile.SetString("x"))

                ' An empty query path is rejected with ArgumentOutOfRangeException.
                profile.XPathQuery = ""
                Assert.Throws(Of ArgumentOutOfRangeException)(Function() profile.GetString("none"))
            End Using

            ' With AllowFileNotFound set to True, Open throws FileNotFoundException for a missing
            ' file.
            Dim strict As New XMLProfile() With {.FileName = folder.File("missing.xml"), .XmlRoot = "Config", .AllowFileNotFound = True}
            Assert.Throws(Of FileNotFoundException)(Sub() strict.Open())
        End Using
    End Sub
End Class
