''' <summary>
''' DB共通マスタ関連クラス
''' </summary>
Public MustInherit Class clsDBCommon

#Region " enum"

    ''' <summary>区分コード</summary>
    Public Enum Syubetu
        ''' <summary>
        ''' This base enum holds only a -1 value. Each subclass declares its own Syubetu, which
        ''' hides this one under the same name rather than adding to it.
        ''' </summary>
        [nothing] = -1
    End Enum

    ''' <summary>ランク参照用のフラグ</summary>
    Public Enum RankFlg
        ''' <summary>
        ''' GetRankItemSQL takes this base RankFlg type, and the subclasses declare their own
        ''' RankFlg enums with the actual flag numbers.
        ''' </summary>
        [nothing] = -1
    End Enum

    ''' <summary>共通特色の種別番号</summary>
    Public Enum EnumCommonSyubetu
        居住 = 0
        事業 = 1
    End Enum

#End Region


    ''' <summary>
    ''' バージョン番号
    ''' </summary>
    Public Overridable ReadOnly Property VersionNumber() As String
        Get
            ' The base class has no version of its own. Every version class must override
            ' VersionNumber and DatabasePassword or calls to them will throw.
            Throw New System.NotImplementedException("DBCommon.VersionNumber")
        End Get
    End Property

    ''' <summary>
    ''' 物件DBパスワード
    ''' </summary>
    Public Overridable ReadOnly Property DatabasePassword() As String
        Get
            ' Each B and C class shown overrides this, either directly or, for Blight and C6,
            ' through their own override.
            Throw New System.NotImplementedException("DBCommon.DatabasePassword")
        End Get
    End Property

    ''' <summary>
    ''' 物件データ取得用のSQL文を返す
    ''' </summary>
    ''' <param name="EstNo">物件番号</param>
    ''' <param name="bln">取扱フラグ(T</param>
    Default Public Overridable ReadOnly Property GetEstItemSQL(ByVal EstNo As Long, Optional ByVal bln As Boolean = True) As String
        Get
            ' As the default property, it can be called as obj(EstNo) or obj(EstNo, bln). Blight
            ' gets its override from B5 and C6 gets its override from C5.
            Throw New System.NotImplementedException("DBCommon.GetEstItemSQL")
        End Get

    End Property

    ''' <summary>
    ''' 対面者データ取得用のSQL文を返す
    ''' </summary>
    ''' <param name="CustNo">対面者番号</param>
    Public Overridable ReadOnly Property GetCustItemSQL(ByVal CustNo As Long) As String
        Get
            ' CustNo is a Long appended as digits, so 15 gives "SELECT * FROM 顧客マスタ WHERE 顧客番号
            ' =15".
            Return "SELECT * FROM 顧客マスタ WHERE 顧客番号 =" & CustNo

        End Get
    End Property

    ''' <summary>
    ''' 業者データ所得用のSQL文を返す
    ''' </summary>
    ''' <param name="AgentNo">業者番号</param>
    Public Overridable ReadOnly Property GetAgentItemSQL(ByVal AgentNo As Long) As String
        Get
            ' Example: AgentNo 3 gives "... WHERE 業者番号 =3".
            Return "SELECT * FROM 業者マスタ WHERE 業者番号 =" & AgentNo
        End Get
    End Property

    ''' <summary>
    ''' ランクマスタデータ取得用のSQL文を返す
    ''' </summary>
    ''' <param name="flg">切替フラグ</param>
    Public Overridable ReadOnly Property GetRankItemSQL(ByVal flg As RankFlg) As String
        Get
            ' The enum is appended as its numeric value, so a flag of 18 gives "切替フラグ=18". Names
            ' are returned in ascending 表示順位 order.
            Return "SELECT ランク名称 FROM ランクマスタ WHERE 切替フラグ=" & flg & " ORDER BY 表示順位 ASC"
        End Get
    End Property

    ''' <summary>
    ''' 緯度経度データ取得用のSQL文を返す
    ''' </summary>
    Public Overridable ReadOnly Property GetKeidoIdoSQL() As String
        Get
            ' No filter is applied, so every row of 緯度経度マスタ is returned.
            Return "SELECT 緯度,経度,物件ID FROM 緯度経度マスタ"
        End Get
    End Property

    ''' <summary>
    ''' 特色データ取得用のSQL文を返す
    ''' </summary>
    ''' <param name="flg">種別フラグ(0:居住,1:事業</param>
    Public Overridable ReadOnly Property GetTokusyokuItemSQL(ByVal flg As EnumCommonSyubetu) As String
        Get
            ' 事業 (1) gives "種別番号=1". Rows that share the same 表示順番 are put in a fixed order by
            ' 特色No.
            Return "SELECT 特色名称 FROM 特色マスタ WHERE 種別番号=" & flg & " ORDER BY 表示順番 ASC,特色No ASC"


        End Get
    End Property

    ''' <summary>
    ''' 画像コメントマスタ取得用のSQL文を返す
    ''' </summary>
    Public Overridable ReadOnly Property GetImageCommentSQL() As String
        Get
            ' Returns every 画像マスタ row with all of its columns.
            Return "SELECT * FROM 画像マスタ"
        End Get
    End Property

    ''' <summary>
    ''' 沿線、駅のレインズマスタ取得用のSQL文を取得する
    ''' </summary>
    Public Overridable ReadOnly Property GetReinsSQL() As String
        Get
            ' Because this is an INNER JOIN, a line with no station rows produces no row. Each
            ' station row carries both the local number and the レインズ number for its line and for
            ' itself.
            Return "SELECT 沿線マスタ.沿線番号, 沿線マスタ.レインズ沿線番号, 駅名マスタ.駅番号, 駅名マスタ.レインズ駅番号 FROM 沿線マスタ INNER JOIN 駅名マスタ ON 沿線マスタ.沿線番号 = 駅名マスタ.沿線番号"
        End Get
    End Property

    ''' <summary>
    ''' 業者番号から口座情報を取得するSQLを発行する
    ''' </summary>
    Public Overridable ReadOnly Property GetAccountInfoByAgentNoSQL(ByVal AgentNo As Long) As String
        Get
            Dim sql As String
            ' Example: AgentNo 3 gives "... WHERE 業者No=3", which can match several account rows.
            sql = "SELECT 口座番号マスタ.* FROM 口座番号マスタ WHERE 業者No=" & AgentNo
            Return sql
        End Get
    End Property

    ''' <summary>
    ''' 企業ID(ID)から口座情報を取得するSQLを発行
    ''' </summary>
    Public Overridable ReadOnly Property GetAccountInfoByIDSQL(ByVal AccountID As Long) As String
        Get
            Dim sql As String
            ' This looks up accounts by the 口座番号マスタ ID column instead of by agent number.
            sql = "SELECT 口座番号マスタ.* FROM 口座番号マスタ WHERE ID=" & AccountID
            Return sql
        End Get
    End Property

    ''' <summary>
    ''' データパスを取得するSQLを発行する
    ''' </summary>
    Public Overridable ReadOnly Property GetPassSQL(ByVal PassType As Long) As String
        Get
            Dim sql As String
            ' Example: PassType 2 gives "... WHERE 用途ID=2".
            sql = "SELECT データパスマスタ.* FROM データパスマスタ WHERE 用途ID=" & PassType
            Return sql
        End Get
    End Property
End Class
