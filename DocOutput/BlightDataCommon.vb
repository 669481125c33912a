''' <summary>
''' バージョンBlight
''' </summary>
Public Class BlightDataCommon
    Inherits DocOutput.B5DataCommon

    ''' <summary>
    ''' Blight does not override GetEstItemSQL, so it uses B5's query: bln is ignored and the four
    ''' road lookups are INNER JOINed. Only the version and password differ from B5.
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String

        Get
            Return "Blight"
        End Get

    End Property

    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            Return "<DB_PASSWORD_BLIGHT>"

        End Get

    End Property

End Class
