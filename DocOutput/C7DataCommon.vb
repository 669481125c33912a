''' <summary>
''' Supplies the C7 edition's settings by overriding three read-only members of C6DataCommon: a
''' version label, a password literal, and a default parameterized property that builds the SQL to
''' fetch one property record. The Boolean argument picks the handled-listings table or the
''' discarded-listings table. Either way the statement has the same column list and join shape, so
''' code reading the result can use one set of column names. No state is kept, and each call
''' rebuilds the text from its arguments.
''' </summary>
Public Class C7DataCommon
    Inherits C6DataCommon

#Region " Enumerator"

    ''' <summary>
    ''' 物件種別 を表すEnumerator
    ''' </summary>
    Public Enum Syubetu
        居住
        事業
        駐車場
    End Enum

#End Region

#Region " プロパティ"

    ''' <summary>
    ''' バージョン　文字列を返す
    ''' </summary>
    Public Overrides ReadOnly Property VersionNumber() As String
        Get
            ' Version label for this edition; C8DataCommon, which derives from this class,
            ' replaces it with its own.
            Return "C7"
        End Get
    End Property

    ''' <summary>
    ''' DatabaseのPassword文字列を返す
    ''' </summary>
    Public Overrides ReadOnly Property DatabasePassword() As String
        Get
            ' Fixed literal returned as this edition's database password; C8DataCommon overrides
            ' it again with its own literal.
            Return "<C7_DATABASE_PASSWORD>"
        End Get
    End Property

    ''' <summary>
    ''' 物件テーブルから物件データを取得するためのSQL文字列を返す
    ''' </summary>
    ''' <param name="EstNo">物件番号</param>
    ''' <param name="bln">取扱物件の場合、Ｔｒｕｅ</param>
    Default Public Overrides ReadOnly Property GetEstItemSQL(ByVal EstNo As Int64, Optional ByVal bln As Boolean = True) As String
        Get
            ' Starts empty, but both branches below assign it, so the empty value is never
            ' returned.
            Dim sql As String = String.Empty

            ' bln defaults to True, so an indexer call such as obj(123) reads T_取扱物件, while
            ' obj(123, False) reads T_不要物件.
            If bln Then
                ' LEFT JOINs keep the property row even when it has no fee rows, brokers or owner,
                ' and those columns come back null. The six leading parentheses close one per join
                ' for the first six joins, so adding or removing a join means changing that count.
                ' EstNo is an Int64 and is appended as digits: 123 gives WHERE 物件番号 = 123. The
                ' unqualified 物件番号 resolves only while no joined query also exposes a column of
                ' that name.
                sql = _
                    "SELECT " & _
                        "T_取扱物件.*," & _
                        "諸費用名1," & _
                        "諸費用額1," & _
                        "諸費用名2," & _
                        "諸費用額2," & _
                        "諸費用名3," & _
                        "諸費用額3," & _
                        "諸費用名4," & _
                        "諸費用額4," & _
                        "元付業者名," & _
                        "元付業者Tel," & _
                        "元付業者Fax," & _
                        "元付業者Email," & _
                        "元付業者URL," & _
                        "元付業者携帯電話," & _
                        "客付業者名," & _
                        "客付業者Tel," & _
                        "客付業者Fax," & _
                        "客付業者Email," & _
                        "客付業者URL," & _
                        "客付業者携帯電話," & _
                        "オーナー名," & _
                        "オーナーTel," & _
                        "オーナーFax," & _
                        "オーナーEmail," & _
                        "オーナーURL," & _
                        "オーナー携帯電話 " & _
                    "FROM" & _
                    "((((((T_取扱物件 " & _
                    "LEFT JOIN Q_取扱物件諸費用1 ON T_取扱物件.物件番号=Q_取扱物件諸費用1.諸費用物件番号1) " & _
                    "LEFT JOIN Q_取扱物件諸費用2 ON T_取扱物件.物件番号=Q_取扱物件諸費用2.諸費用物件番号2) " & _
                    "LEFT JOIN Q_取扱物件諸費用3 ON T_取扱物件.物件番号=Q_取扱物件諸費用3.諸費用物件番号3) " & _
                    "LEFT JOIN Q_取扱物件諸費用4 ON T_取扱物件.物件番号=Q_取扱物件諸費用4.諸費用物件番号4) " & _
                    "LEFT JOIN Q_元付業者 ON T_取扱物件.元付業者No=Q_元付業者.元付業者番号) " & _
                    "LEFT JOIN Q_客付業者 ON T_取扱物件.客付業者No=Q_客付業者.客付業者番号) " & _
                    "LEFT JOIN Q_オーナー ON T_取扱物件.オーナーNo=Q_オーナー.オーナー番号 " & _
                    "WHERE 物件番号 = " & EstNo
            Else
                ' Same shape as the True branch, with T_不要物件 and its four fee queries in place of
                ' the handled-listing ones; the broker and owner queries are shared by both
                ' branches.
                sql = _
                    "SELECT " & _
                        "T_不要物件.*," & _
                        "諸費用名1," & _
                        "諸費用額1," & _
                        "諸費用名2," & _
                        "諸費用額2," & _
                        "諸費用名3," & _
                        "諸費用額3," & _
                        "諸費用名4," & _
                        "諸費用額4," & _
                        "元付業者名," & _
                        "元付業者Tel," & _
                        "元付業者Fax," & _
                        "元付業者Email," & _
                        "元付業者URL," & _
                        "元付業者携帯電話," & _
                        "客付業者名," & _
                        "客付業者Tel," & _
                        "客付業者Fax," & _
                        "客付業者Email," & _
                        "客付業者URL," & _
                        "客付業者携帯電話," & _
                        "オーナー名," & _
                        "オーナーTel," & _
                        "オーナーFax," & _
                        "オーナーEmail," & _
                        "オーナーURL," & _
                        "オーナー携帯電話 " & _
                    "FROM" & _
                    "((((((T_不要物件 " & _
                    "LEFT JOIN Q_不要物件諸費用1 ON T_不要物件.物件番号=Q_不要物件諸費用1.諸費用物件番号1) " & _
                    "LEFT JOIN Q_不要物件諸費用2 ON T_不要物件.物件番号=Q_不要物件諸費用2.諸費用物件番号2) " & _
                    "LEFT JOIN Q_不要物件諸費用3 ON T_不要物件.物件番号=Q_不要物件諸費用3.諸費用物件番号3) " & _
                    "LEFT JOIN Q_不要物件諸費用4 ON T_不要物件.物件番号=Q_不要物件諸費用4.諸費用物件番号4) " & _
                    "LEFT JOIN Q_元付業者 ON T_不要物件.元付業者No=Q_元付業者.元付業者番号) " & _
                    "LEFT JOIN Q_客付業者 ON T_不要物件.客付業者No=Q_客付業者.客付業者番号) " & _
                    "LEFT JOIN Q_オーナー ON T_不要物件.オーナーNo=Q_オーナー.オーナー番号 " & _
                    "WHERE 物件番号 = " & EstNo
            End If

            ' Only the statement text is returned; nothing here runs it or checks that a row
            ' exists.
            Return sql
        End Get
    End Property

#End Region

End Class
