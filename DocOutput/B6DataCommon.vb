''' <summary>
''' バージョンB6
''' </summary>
Public Class B6DataCommon
    Inherits DocOutput.B5DataCommon

    ''' <summary>
    ''' Overrides B5's value; B7 inherits from this class and overrides it again.
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String

        Get
            Return "B6"
        End Get

    End Property

    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            ' Fixed value for the B6 database, replacing the B5 one.
            Return "<DB_PASSWORD_B6>"

        End Get

    End Property

    ''' <summary>
    ''' Same column list as B5, and bln is still ignored. The difference is that all four Q_接道 joins
    ''' are LEFT instead of INNER, so a property with no road-frontage rows still returns one row
    ''' with those 接道 columns null. Only the 接道 joins differ from B5; the agent and owner joins are
    ''' unchanged.
    ''' </summary>
    Default Public Overrides ReadOnly Property GetEstItemSQL(ByVal EstNo As Long, Optional ByVal bln As Boolean = True) As String
        Get
            Dim s As String = String.Empty
            'bln の処理はしない
            s = "SELECT B_物件.*,Q_元付業者.元付業者名, Q_元付業者.元付業者Tel, Q_元付業者.元付業者Fax, Q_元付業者.元付業者Email, Q_元付業者.元付業者URL, Q_元付業者.元付業者携帯電話," &
                "Q_客付業者.客付業者名, Q_客付業者.客付業者Tel, Q_客付業者.客付業者Fax, Q_客付業者.客付業者Email, Q_客付業者.客付業者URL, Q_客付業者.客付業者携帯電話," &
                "Q_オーナー.オーナー名, Q_オーナー.オーナーTel, Q_オーナー.オーナーFax, Q_オーナー.オーナーEmail, Q_オーナー.オーナーURL, Q_オーナー.オーナー携帯電話," &
                "Q_接道1.接道種別1, Q_接道1.位置指定1, Q_接道1.接道方向1, Q_接道1.幅員1, Q_接道1.接面1," &
                "Q_接道2.接道種別2, Q_接道2.位置指定2, Q_接道2.接道方向2, Q_接道2.幅員2, Q_接道2.接面2," &
                "Q_接道3.接道種別3, Q_接道3.位置指定3, Q_接道3.接道方向3, Q_接道3.幅員3, Q_接道3.接面3," &
                "Q_接道4.接道種別4, Q_接道4.位置指定4, Q_接道4.接道方向4, Q_接道4.幅員4, Q_接道4.接面4 FROM((((((B_物件 LEFT JOIN Q_接道1 ON B_物件.物件番号 = Q_接道1.接道物件番号1) LEFT JOIN Q_接道2 ON B_物件.物件番号 = Q_接道2.接道物件番号2) LEFT JOIN Q_接道3 ON B_物件.物件番号 = Q_接道3.接道物件番号3) LEFT JOIN Q_接道4 ON B_物件.物件番号 = Q_接道4.接道物件番号4) LEFT JOIN Q_元付業者 ON B_物件.元付業者No = Q_元付業者.元付業者番号) LEFT JOIN Q_客付業者 ON B_物件.客付業者No = Q_客付業者.客付業者番号) LEFT JOIN Q_オーナー ON B_物件.オーナーNo = Q_オーナー.オーナー番号" & _
                                " WHERE 物件番号 = " & EstNo

            ' Example: EstNo 42 gives the B_物件 query ending "WHERE 物件番号 = 42"; B7 replaces this
            ' method with a two-table version.
            Return s

        End Get
    End Property
End Class
