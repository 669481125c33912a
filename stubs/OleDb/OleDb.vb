' Stand-in for the System.Data.OleDb classes (OleDbConnection, OleDbCommand, OleDbDataAdapter,
' OleDbTransaction), which mono does not implement. Only the members the project calls are here.
' The work is handed to Mono.Data.Sqlite: the Data Source of the Jet connection string names an
' SQLite file that stands in for the Access .mdb (see stubs/schema.sql), and opening a missing
' file fails. SQLite has no database password, so the Jet password is not checked.
Imports System.Data.Common
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Private _connectionString As String = String.Empty
        Friend ReadOnly Inner As New SqliteConnection()

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public Property ConnectionString() As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                _connectionString = value
                Inner.ConnectionString = ToSqlite(value)
            End Set
        End Property

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Open()
            Inner.Open()
        End Sub

        Public Sub Close()
            Inner.Close()
        End Sub

        Public Function CreateCommand() As OleDbCommand
            Return New OleDbCommand(String.Empty, Me)
        End Function

        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Inner.BeginTransaction())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub

        ''' <summary>
        ''' Keeps only the Data Source of a Jet connection string; provider, password and mode mean
        ''' nothing to SQLite.
        ''' </summary>
        Friend Shared Function ToSqlite(ByVal connectionString As String) As String
            Dim jet As New DbConnectionStringBuilder()
            jet.ConnectionString = connectionString
            Dim sqlite As New DbConnectionStringBuilder()
            sqlite("Data Source") = If(jet.ContainsKey("Data Source"), CStr(jet("Data Source")), String.Empty)
            sqlite("FailIfMissing") = "True"
            Return sqlite.ConnectionString
        End Function
    End Class

    Public Class OleDbTransaction
        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal inner As SqliteTransaction)
            Me.Inner = inner
        End Sub

        Public Sub Commit()
            Inner.Commit()
        End Sub

        Public Sub Rollback()
            Inner.Rollback()
        End Sub
    End Class

    Public Class OleDbCommand
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteCommand()
        Private _transaction As OleDbTransaction = Nothing

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Inner.CommandText = commandText
            Inner.Connection = connection.Inner
        End Sub

        Public Property CommandText() As String
            Get
                Return Inner.CommandText
            End Get
            Set(ByVal value As String)
                Inner.CommandText = value
            End Set
        End Property

        Public Property CommandType() As CommandType
            Get
                Return Inner.CommandType
            End Get
            Set(ByVal value As CommandType)
                Inner.CommandType = value
            End Set
        End Property

        Public Property Transaction() As OleDbTransaction
            Get
                Return _transaction
            End Get
            Set(ByVal value As OleDbTransaction)
                _transaction = value
                Inner.Transaction = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return Inner.ExecuteNonQuery()
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private ReadOnly _ownConnection As OleDbConnection = Nothing

        Public Property SelectCommand As OleDbCommand
        Public Property InsertCommand As OleDbCommand
        Public Property UpdateCommand As OleDbCommand
        Public Property DeleteCommand As OleDbCommand

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            _ownConnection = New OleDbConnection(selectConnectionString)
            SelectCommand = New OleDbCommand(selectCommandText, _ownConnection)
        End Sub

        ''' <summary>
        ''' Adds the rows of the select command to the table, opening and closing a closed
        ''' connection around the query.
        ''' </summary>
        Public Function Fill(ByVal dataTable As DataTable) As Integer
            Using adapter As New SqliteDataAdapter(SelectCommand.Inner)
                Return adapter.Fill(dataTable)
            End Using
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            If _ownConnection IsNot Nothing Then _ownConnection.Dispose()
        End Sub
    End Class

End Namespace
