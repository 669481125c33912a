''' <summary>
''' バージョンC5
''' </summary>
Public Class C5DataCommon
    Inherits DocOutput.clsDBCommon

#Region " enum"

    ''' <summary>区分コード</summary>
    Public Enum Syubetu
        居住 = 0
        事業
    End Enum

    ''' <summary>ランク参照用のフラグ</summary>
    Public Enum RankFlg
        現況 = 12
        構造 = 7
        在否 = 16
        居住タイプ = 6
        事業タイプ = 17
    End Enum
#End Region

    ''' <summary>
    ''' C6 inherits from this class and overrides this value.
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String
        Get
            Return "C5"
        End Get
    End Property

    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            ' Fixed value for the C5 database.
            Return "<DB_PASSWORD_C5>"

        End Get

    End Property

    ''' <summary>
    ''' There are no road or cost lookups here. Each branch joins only the agent, client-agent and
    ''' owner queries, all as LEFT JOINs, so a property with none of them linked still returns one
    ''' row with those columns null.
    ''' </summary>
    Default Public Overrides ReadOnly Property GetEstItemSQL(ByVal EstNo As Long, Optional ByVal bln As Boolean = True) As String

        Get
            Dim s As String = String.Empty
            ' True, which is also the Optional default, reads T_取扱物件. False reads T_不要物件.
            If bln = True Then
                ' The WHERE column is unqualified, so it only needs to resolve to the property
                ' table's 物件番号.
                s = "SELECT T_取扱物件.*,Q_元付業者.元付業者名, Q_元付業者.元付業者Tel, Q_元付業者.元付業者Fax, Q_元付業者.元付業者Email, Q_元付業者.元付業者URL, Q_元付業者.元付業者携帯電話," &
                    "Q_客付業者.客付業者名, Q_客付業者.客付業者Tel, Q_客付業者.客付業者Fax, Q_客付業者.客付業者Email, Q_客付業者.客付業者URL, Q_客付業者.客付業者携帯電話," &
                    "Q_オーナー.オーナー名, Q_オーナー.オーナーTel, Q_オーナー.オーナーFax, Q_オーナー.オーナーEmail, Q_オーナー.オーナーURL, Q_オーナー.オーナー携帯電話 FROM ((T_取扱物件 LEFT JOIN Q_元付業者 ON T_取扱物件.元付業者No = Q_元付業者.元付業者番号) LEFT JOIN Q_客付業者 ON T_取扱物件.客付業者No = Q_客付業者.客付業者番号) LEFT JOIN Q_オーナー ON T_取扱物件.オーナーNo = Q_オーナー.オーナー番号" &
                                    " WHERE 物件番号 = " & EstNo
            Else
                ' Same columns and joins as the True branch, with T_不要物件 in place of T_取扱物件.
                s = "SELECT T_不要物件.*,Q_元付業者.元付業者名, Q_元付業者.元付業者Tel, Q_元付業者.元付業者Fax, Q_元付業者.元付業者Email, Q_元付業者.元付業者URL, Q_元付業者.元付業者携帯電話," &
                                    "Q_客付業者.客付業者名, Q_客付業者.客付業者Tel, Q_客付業者.客付業者Fax, Q_客付業者.客付業者Email, Q_客付業者.客付業者URL, Q_客付業者.客付業者携帯電話," &
                                    "Q_オーナー.オーナー名, Q_オーナー.オーナーTel, Q_オーナー.オーナーFax, Q_オーナー.オーナーEmail, Q_オーナー.オーナーURL, Q_オーナー.オーナー携帯電話 FROM ((T_不要物件 LEFT JOIN Q_元付業者 ON T_不要物件.元付業者No = Q_元付業者.元付業者番号) LEFT JOIN Q_客付業者 ON T_不要物件.客付業者No = Q_客付業者.客付業者番号) LEFT JOIN Q_オーナー ON T_不要物件.オーナーNo = Q_オーナー.オーナー番号" &
                                                       " WHERE 物件番号 = " & EstNo

            End If

            ' Example: EstNo 7 with bln False gives "SELECT T_不要物件.*, ... WHERE 物件番号 = 7".
            Return s
        End Get
    End Property
End Class
