Imports System.Data.Common

''' <summary>
''' Builds the Jet OLE DB connection string of one database file and its password.
''' </summary>
Public Class OleDbConnectionStringBuildHelper

    Private Const PROVIDER As String = "Microsoft.Jet.OLEDB.4.0"

    Private _database As String = String.Empty
    Private _password As String = String.Empty
    Private _connectionString As String = String.Empty

    ''' <summary>
    ''' データベースファイル(フルパス)
    ''' </summary>
    Public Property Database() As String
        Get
            Return _database
        End Get
        Set(ByVal value As String)
            _database = value
        End Set
    End Property

    ''' <summary>
    ''' データベースパスワード
    ''' </summary>
    Public Property Password() As String
        Get
            Return _password
        End Get
        Set(ByVal value As String)
            _password = value
        End Set
    End Property

    ''' <summary>
    ''' Build で生成した接続文字列
    ''' </summary>
    Public ReadOnly Property ConnectionString() As String
        Get
            Return _connectionString
        End Get
    End Property

    ''' <summary>
    ''' 接続文字列を生成します。
    ''' </summary>
    ''' <param name="exclusive">True で排他モード、False で共有モードの接続にします。</param>
    Public Sub Build(ByVal exclusive As Boolean)
        Dim builder As New DbConnectionStringBuilder()
        builder("Provider") = PROVIDER
        builder("Data Source") = _database
        ' An empty password is left out, as Jet expects for a database without one.
        If _password <> String.Empty Then
            builder("Jet OLEDB:Database Password") = _password
        End If
        builder("Mode") = If(exclusive, "Share Exclusive", "Share Deny None")
        _connectionString = builder.ConnectionString
    End Sub

End Class
