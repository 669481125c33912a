' Identifies which product series a database belongs to, and its version, by reading the first row
' of the version master table through OleDbDataHelper. The connection settings live in an
' OleDbConnectionStringBuildHelper, filled by the constructor or by the FileName and Password
' properties before Check or GetVersion builds the connection string. Check maps the row's Series
' code to EnumSeriesApplication. IsSeries and GetSeriesName both call Check, so each of their
' calls queries the database again. Query errors are logged as warnings and rethrown to the
' caller.
Imports VALDAVEX.Utilities
Public Class SeriesChecker
    Implements IDisposable

    ''' <summary>
    ''' Codes matched exactly against the Series column; a value equal to neither leaves the result
    ''' Unknown.
    ''' </summary>
    Private Const SERIES_RALVOVIK As String = "NLSBD2TT5E05GLC0QBS5"
    Private Const SERIES_DREAM2000 As String = "KPNVKZ7QZLXH6DQ9D665"
    ''' <summary>
    ''' Display names returned by GetSeriesName for the two recognised series.
    ''' </summary>
    Private Const SERIES_NAME_RALVOVIK As String = "＠dream-Ralvovik"
    Private Const SERIES_NAME_2000 As String = "@dream2000"

    ''' <summary>
    ''' Holds the database and password; Check and GetVersion call Build(False) on it before each
    ''' query.
    ''' </summary>
    Private _connStrBuilder As OleDbConnectionStringBuildHelper = Nothing
    Private _fileName As String = String.Empty
    Private _password As String = String.Empty

#Region "コンストラクタ"
    Public Sub New()
        _connStrBuilder = New OleDbConnectionStringBuildHelper()
    End Sub
    ''' <summary>
    ''' Sets both connection settings at once, so Check can run without touching the properties.
    ''' </summary>
    Public Sub New(ByVal database As String, ByVal password As String)
        _connStrBuilder = New OleDbConnectionStringBuildHelper()
        _connStrBuilder.Database = database
        _connStrBuilder.Password = password
    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' The setter recreates the builder if it is missing, while the getter reads from it directly.
    ''' </summary>
    Public Property FileName() As String
        Get
            Return _connStrBuilder.Database
        End Get
        Set(ByVal Value As String)
            If _connStrBuilder Is Nothing Then
                _connStrBuilder = New OleDbConnectionStringBuildHelper()
            End If
            _connStrBuilder.Database = Value
        End Set
    End Property
    Public Property Password() As String
        Get
            Return _connStrBuilder.Password
        End Get
        Set(ByVal Value As String)
            If _connStrBuilder Is Nothing Then
                _connStrBuilder = New OleDbConnectionStringBuildHelper()
            End If
            _connStrBuilder.Password = Value
        End Set
    End Property
#End Region

    Public Enum EnumSeriesApplication As Integer
        Unknown = 0
        dream2000 = 1
        dreamRalvovik = 2
    End Enum

    ''' <summary>
    ''' Compares the enum value Check returns with the requested one, so a database that Check
    ''' cannot classify only matches Unknown.
    ''' </summary>
    Public Function IsSeries(ByVal series As EnumSeriesApplication) As Boolean
        If Me.Check().Equals(series) Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' シリーズを返します
    ''' </summary>
    Public Function Check() As EnumSeriesApplication
        Try
            ' Stays Unknown when the query returns Nothing or the code matches neither constant.
            Dim _series As EnumSeriesApplication = EnumSeriesApplication.Unknown
            Dim dt As DataTable
            ' ConnectionStringの生成
            _connStrBuilder.Build(False)

            ' DB接続
            ' OleDbDataHelper is used through its type name, so its connection string is
            ' shared by every caller; it is set again right before each query so this file's
            ' database is the one read.
            OleDbDataHelper.ConnectionString = _connStrBuilder.ConnectionString
            dt = OleDbDataHelper.SelectQuery("SELECT * FROM バージョンマスタ")

            If dt IsNot Nothing Then
                ' Only the first row is read; an empty table makes Rows(0) throw, which the Catch
                ' logs and rethrows.
                Dim dr As DataRow = dt.Rows(0)
                Dim series As String = dr("Series").ToString()
                If series = SERIES_RALVOVIK Then
                    _series = EnumSeriesApplication.dreamRalvovik
                ElseIf series = SERIES_DREAM2000 Then
                    _series = EnumSeriesApplication.dream2000
                End If
            End If

            If dt IsNot Nothing Then dt.Dispose()
            Return _series
        Catch ex As System.Exception
            Logger.WarnOut("[SeriesChecker][Check->Catch]", ex, Nothing, "", 0)
            Throw ex 'スロー
        End Try
    End Function

    ''' <summary>
    ''' シリーズとバージョンの文字列を返します
    ''' </summary>
    Public Function GetVersion() As String
        Try
            ' Returned as is when the query yields no table.
            Dim version As String = "0.0"
            Dim dt As DataTable

            ' ConnectionStringの生成
            _connStrBuilder.Build(False)

            ' DB接続
            OleDbDataHelper.ConnectionString = _connStrBuilder.ConnectionString
            dt = OleDbDataHelper.SelectQuery("SELECT * FROM バージョンマスタ")

            If dt IsNot Nothing Then
                Dim dr As DataRow = dt.Rows(0)
                ' A DBNull column gives an empty string from ToString, so it becomes "0"; for
                ' example, Major "3" with an empty Miner gives "3.0".
                version = IIf(dr("Major").ToString() <> "", dr("Major").ToString(), "0").ToString() & _
                          "." & _
                          IIf(dr("Miner").ToString() <> "", dr("Miner").ToString(), "0").ToString()
            End If

            If dt IsNot Nothing Then dt.Dispose()
            Return version
        Catch ex As System.Exception
            Logger.WarnOut("[SeriesChecker][GetVersion->Catch]", ex, Nothing, "", 0)
            Throw ex 'スロー
        End Try
    End Function

    ''' <summary>
    ''' シリーズ名を返します
    ''' </summary>
    Public Function GetSeriesName() As String
        ' Runs Check, so a query failure propagates from here; an Unknown series yields the
        ' placeholder text.
        Select Case Check()
            Case EnumSeriesApplication.dream2000
                Return SERIES_NAME_2000
            Case EnumSeriesApplication.dreamRalvovik
                Return SERIES_NAME_RALVOVIK
            Case Else
                Return ("＜不明＞")
        End Select
    End Function

#Region " IDisposable Support "

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出する

    ' IDisposable
    Protected Overloads Overridable Sub Dispose(ByVal disposing As Boolean)
        ' The block is empty, so disposing releases nothing and only sets the flag.
        If Not Me.disposedValue Then
        End If
        Me.disposedValue = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' ジェネリック Finalize が GC によって呼び出されないようにする
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
