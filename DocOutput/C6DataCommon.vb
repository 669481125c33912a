''' <summary>
''' バージョンC6
''' </summary>
Public Class C6DataCommon
    Inherits DocOutput.C5DataCommon

#Region " enum"

    ''' <summary>区分コード</summary>
    Public Enum Syubetu
        居住 = 0
        事業
        駐車場
    End Enum

#End Region

    ''' <summary>
    ''' C6 inherits C5's two-table GetEstItemSQL unchanged. Its own Syubetu enum adds 駐車場 = 2 and
    ''' hides C5's two-value enum.
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String
        Get
            Return "C6"
        End Get
    End Property

    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            Return "<DB_PASSWORD_C6>"

        End Get

    End Property
End Class
