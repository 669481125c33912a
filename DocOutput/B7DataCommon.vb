''' <summary>
''' バージョンB7
''' </summary>
Public Class B7DataCommon
    Inherits DocOutput.B6DataCommon

    ''' <summary>
    ''' Overrides B6's value; B8 inherits from this class and overrides it.
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String
        Get
            Return "B7"
        End Get
    End Property

    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            ' Fixed value for the B7 database.
            Return "<DB_PASSWORD_B7>"

        End Get

    End Property

    ''' <summary>
    ''' From B7 on, bln picks the source table, and each table has its own set of cost and road
    ''' lookups. The select list names columns without a table prefix, so each of these names has to
    ''' come from only one of the joined queries. Both branches list the same columns in the same
    ''' order, so a caller can read either row the same way.
    ''' </summary>
    Default Public Overrides ReadOnly Property GetEstItemSQL(ByVal EstNo As Long, Optional ByVal bln As Boolean = True) As String
        Get
            Dim s As String = String.Empty
            ' True, which is also the default, selects B_取扱物件 and the Q_取扱物件 lookups. False
            ' selects B_不要物件 and the Q_不要物件 lookups.
            If bln = True Then '取扱物件
                ' Eleven LEFT JOINs are nested in parentheses, one per level: four 諸費用 cost
                ' lookups, four 接道 road lookups, then the agent, client-agent and owner lookups.
                ' Because every join is LEFT, the property row is returned even when no lookup
                ' matches.
                s = "SELECT B_取扱物件.*,諸費用名1,諸費用額1,諸費用名2,諸費用額2,諸費用名3,諸費用額3,諸費用名4,諸費用額4,元付業者名,元付業者Tel,元付業者Fax,元付業者Email,元付業者URL,元付業者携帯電話,客付業者名,客付業者Tel,客付業者Fax,客付業者Email,客付業者URL,客付業者携帯電話,オーナー名,オーナーTel,オーナーFax,オーナーEmail,オーナーURL,オーナー携帯電話,接道種別1,位置指定1,接道方向1,幅員1,接面1,接道種別2,位置指定2,接道方向2,幅員2,接面2,接道種別3,位置指定3,接道方向3,幅員3,接面3,接道種別4,位置指定4,接道方向4,幅員4,接面4 FROM((((((((((B_取扱物件 LEFT JOIN Q_取扱物件諸費用1 ON B_取扱物件.物件番号=Q_取扱物件諸費用1.諸費用物件番号1) LEFT JOIN Q_取扱物件諸費用2 ON B_取扱物件.物件番号=Q_取扱物件諸費用2.諸費用物件番号2) LEFT JOIN Q_取扱物件諸費用3 ON B_取扱物件.物件番号=Q_取扱物件諸費用3.諸費用物件番号3) LEFT JOIN Q_取扱物件諸費用4 ON B_取扱物件.物件番号=Q_取扱物件諸費用4.諸費用物件番号4) LEFT JOIN Q_取扱物件接道1 ON B_取扱物件.物件番号=Q_取扱物件接道1.接道物件番号1) LEFT JOIN Q_取扱物件接道2 ON B_取扱物件.物件番号=Q_取扱物件接道2.接道物件番号2) LEFT JOIN Q_取扱物件接道3 ON B_取扱物件.物件番号=Q_取扱物件接道3.接道物件番号3) LEFT JOIN Q_取扱物件接道4 ON B_取扱物件.物件番号=Q_取扱物件接道4.接道物件番号4) LEFT JOIN Q_元付業者 ON B_取扱物件.元付業者No=Q_元付業者.元付業者番号) LEFT JOIN Q_客付業者 ON B_取扱物件.客付業者No=Q_客付業者.客付業者番号) LEFT JOIN Q_オーナー ON B_取扱物件.オーナーNo=Q_オーナー.オーナー番号" &
                " WHERE 物件番号 = " & EstNo
            Else
                ' This mirrors the branch above with 不要物件 in place of 取扱物件 throughout, so a change
                ' to one branch needs the same change in the other.
                s = "SELECT B_不要物件.*,諸費用名1,諸費用額1,諸費用名2,諸費用額2,諸費用名3,諸費用額3,諸費用名4,諸費用額4,元付業者名,元付業者Tel,元付業者Fax,元付業者Email,元付業者URL,元付業者携帯電話,客付業者名,客付業者Tel,客付業者Fax,客付業者Email,客付業者URL,客付業者携帯電話,オーナー名,オーナーTel,オーナーFax,オーナーEmail,オーナーURL,オーナー携帯電話,接道種別1,位置指定1,接道方向1,幅員1,接面1,接道種別2,位置指定2,接道方向2,幅員2,接面2,接道種別3,位置指定3,接道方向3,幅員3,接面3,接道種別4,位置指定4,接道方向4,幅員4,接面4 FROM((((((((((B_不要物件 LEFT JOIN Q_不要物件諸費用1 ON B_不要物件.物件番号=Q_不要物件諸費用1.諸費用物件番号1) LEFT JOIN Q_不要物件諸費用2 ON B_不要物件.物件番号=Q_不要物件諸費用2.諸費用物件番号2) LEFT JOIN Q_不要物件諸費用3 ON B_不要物件.物件番号=Q_不要物件諸費用3.諸費用物件番号3) LEFT JOIN Q_不要物件諸費用4 ON B_不要物件.物件番号=Q_不要物件諸費用4.諸費用物件番号4) LEFT JOIN Q_不要物件接道1 ON B_不要物件.物件番号=Q_不要物件接道1.接道物件番号1) LEFT JOIN Q_不要物件接道2 ON B_不要物件.物件番号=Q_不要物件接道2.接道物件番号2) LEFT JOIN Q_不要物件接道3 ON B_不要物件.物件番号=Q_不要物件接道3.接道物件番号3) LEFT JOIN Q_不要物件接道4 ON B_不要物件.物件番号=Q_不要物件接道4.接道物件番号4) LEFT JOIN Q_元付業者 ON B_不要物件.元付業者No=Q_元付業者.元付業者番号) LEFT JOIN Q_客付業者 ON B_不要物件.客付業者No=Q_客付業者.客付業者番号) LEFT JOIN Q_オーナー ON B_不要物件.オーナーNo=Q_オーナー.オーナー番号" & _
                " WHERE 物件番号 = " & EstNo
            End If

            ' Example: EstNo 5 with bln False gives the B_不要物件 text ending "WHERE 物件番号 = 5".
            Return s
        End Get
    End Property
End Class
