Imports VALDAVEX.Utilities

''' <summary>
''' IniProfile through the KERNEL32 profile functions, which the native stand-in serves.
''' </summary>
Public Class IniProfileTests
    Implements IDisposable

    Private ReadOnly _folder As New TempFolder()
    Private ReadOnly _ini As IniProfile

    Public Sub New()
        ' Every test starts on section Init and key Port1 of a file that does not exist yet.
        _ini = New IniProfile(_folder.File("app.ini")) With {.ApplicationName = "Init", .KeyName = "Port1"}
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _folder.Dispose()
    End Sub

    <Fact>
    Public Sub ValuesAreWrittenAndReadBack()
        ' A missing key returns the given default.
        Assert.Equal("none", _ini.GetString("none"))
        _ini.SetString("COM1")
        _ini.KeyName = "会社名" : _ini.SetString("株式会社 不動産")
        _ini.KeyName = "Count" : _ini.SetInteger(-5)
        _ini.KeyName = "Enabled" : _ini.SetString("yes")

        ' A second instance opens the same file with lower-case section and key names, because the
        ' KERNEL32 profile functions match names without regard to case.
        Dim reader As New IniProfile(_ini.FileName) With {.ApplicationName = "init", .KeyName = "port1"}
        Assert.Equal("COM1", reader.GetString(""))
        reader.KeyName = "会社名" : Assert.Equal("株式会社 不動産", reader.GetString(""))
        reader.KeyName = "Count" : Assert.Equal(-5, reader.GetInteger(0))
        reader.KeyName = "Enabled" : Assert.True(reader.GetBoolean(False))
        ' A value that is present but not a number reads as 0, and as a boolean it reads as False;
        ' only a missing key yields the defaults, as the next lines show.
        reader.KeyName = "Port1" : Assert.Equal(0, reader.GetInteger(9))
        Assert.False(reader.GetBoolean(True))
        reader.KeyName = "Missing"
        Assert.Equal(9, reader.GetInteger(9))
        Assert.True(reader.GetBoolean(True))

        ' Reads are cut to StringLength; longer writes are refused.
        reader.KeyName = "Port1"
        ' `StringLength` caps both reads and writes: "COM1" comes back as "CO", and writing the
        ' four-character "COM2" throws.
        reader.StringLength = 2
        Assert.Equal("CO", reader.GetString(""))
        Assert.Throws(Of ApplicationException)(Sub() reader.SetString("COM2"))
        reader.KeyName = ""
        ' An empty key name is rejected before the file is read.
        Assert.Throws(Of ArgumentOutOfRangeException)(Function() reader.GetString(""))
    End Sub

    <Fact>
    Public Sub SectionsAreListedReplacedAndDeleted()
        ' A section with no keys gives Nothing rather than an empty array.
        Assert.Null(_ini.GetSectionValues())
        _ini.SetString("COM1")
        _ini.KeyName = "Port2" : _ini.SetString("COM2")
        _ini.ApplicationName = "Other" : _ini.SetString("kept")
        _ini.ApplicationName = "Init"
        ' Each entry has the form key=value, the list ends with an empty string, and the Other
        ' section is not included.
        Assert.Equal(New String() {"Port1=COM1", "Port2=COM2", ""}, _ini.GetSectionValues())

        ' Setting section values replaces the whole section, so Port1 and Port2 are gone
        ' afterwards.
        _ini.SetSectionValues(New String() {"a=1", "b=2"})
        Assert.Equal(New String() {"a=1", "b=2", ""}, _ini.GetSectionValues())

        _ini.KeyName = "a" : _ini.DeleteKeyName()
        Assert.Equal(New String() {"b=2", ""}, _ini.GetSectionValues())
        Assert.Equal("gone", _ini.GetString("gone"))

        ' Deleting the Init section leaves the Other section and its keys untouched.
        _ini.DeleteSectionName()
        Assert.Null(_ini.GetSectionValues())
        _ini.ApplicationName = "Other" : _ini.KeyName = "Port2"
        Assert.Equal("kept", _ini.GetString(""))
    End Sub
End Class
