''' <summary>
''' C6DataCommonの派生クラス
''' </summary>
Public Class ClightDataCommon
    Inherits C6DataCommon

#Region " プロパティ"

    ''' <summary>
    ''' バージョン　文字列を返す
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String
        Get
            ' Label for this edition, which derives straight from C6DataCommon rather than
            ' C7DataCommon.
            Return "Clight"
        End Get
    End Property

    ''' <summary>
    ''' DatabaseのPassword文字列を返す
    ''' </summary>
    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            ' Fixed password literal for this edition, overriding the C6DataCommon member.
            Return "<CLIGHT_DATABASE_PASSWORD>"
        End Get
    End Property

#End Region

End Class
