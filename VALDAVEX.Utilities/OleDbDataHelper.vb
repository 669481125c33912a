' Runs SQL text through OLE DB using process-wide shared settings. Either each call builds, opens
' and disposes its own connection from a connection string, or it uses a caller-supplied
' connection as-is. The _refconn flag picks between the two and is set by whichever property was
' assigned last. ExecuteQuery runs a statement for its side effects and SelectQuery fills a
' DataTable. Both log failures through Logger.WarnOut and rethrow them. Because the state is
' Shared, every caller in the process sees the same settings.
Imports System.Data
Imports System.Data.OleDb
Public Class OleDbDataHelper

#Region "Constructors"

#End Region

#Region "Properties"
       ''' <summary>
       ''' True while a supplied connection is in force; the methods then never open, close or
       ''' dispose it, so its owner manages its lifetime.
       ''' </summary>
       Private Shared _refconn As Boolean = False
       Private Shared _connectionString As String = String.Empty
       Private Shared _connection As OleDbConnection = Nothing

       ''' <summary>
       ''' 接続文字列を設定
       ''' </summary>
       Public Shared WriteOnly Property ConnectionString() As String
           Set(ByVal value As String)
               _connectionString = value
               ' Assigning a string switches back to per-call connections even after Connection
               ' was set: set Connection, then ConnectionString, and the next call ignores the
               ' stored connection.
               _refconn = False
           End Set
       End Property

       ''' <summary>
       ''' コネクション取得設定
       ''' </summary>
       Public Shared WriteOnly Property Connection() As OleDbConnection
           Set(ByVal value As OleDbConnection)
               ' Nothing is ignored, so assigning ConnectionString is the only way to stop using a
               ' supplied connection.
               If value IsNot Nothing Then
                       _connection = value
                       _refconn = True
               End If
           End Set
       End Property


#End Region

#Region "Functions"

       ''' <summary>
       '''  SQL コマンド実行
       ''' </summary>
       ''' <param name="commandText">実行コマンド文字列</param>
       ''' <returns></returns>
       Public Shared Function ExecuteQuery(ByVal commandText As String) As Boolean

           ' In Visual Basic a Nothing string compares equal to String.Empty, so a null query is
           ' rejected here as well.
           If commandText = String.Empty Then
               Throw New System.ArgumentException("クエリが指定されていません。")
           End If

           ' A connection string is required only when no supplied connection is active.
           If (Not _refconn) AndAlso _connectionString = String.Empty Then
               Throw New System.ArgumentException("接続文字列が設定されていません。")
           End If

           Dim cn As OleDbConnection = If(_refconn, _connection, Nothing)
           Try
               If (Not _refconn) Then
                   cn = New OleDbConnection(_connectionString)
                   cn.Open()
               End If

               Dim cmd As OleDbCommand = cn.CreateCommand()

               With cmd
                       .CommandType = CommandType.Text
                       .CommandText = commandText
                       .ExecuteNonQuery()
               End With

               cmd.Dispose()

               ' The method never returns False: success yields True and any failure is rethrown.
               Return True
           Catch ex As Exception
               Call Logger.WarnOut("[OleDbDataHelper][ExecuteQuery->Catch]", ex, Nothing, "", 0)
               Throw ex
           Finally
               ' Only a connection created by this call is closed and disposed; a supplied one is
               ' left as it was for its owner.
               If Not _refconn AndAlso cn IsNot Nothing Then
                   If cn.State = ConnectionState.Open Then
                       cn.Close()
                   End If

                   cn.Dispose()
               End If
           End Try
       End Function

       ''' <summary>
       ''' SQL クエリを実行
       ''' </summary>
       ''' <param name="CommandText">実行クエリ文字列</param>
       ''' <returns></returns>
       Public Shared Function SelectQuery(ByVal commandText As String) As DataTable
           If commandText = String.Empty Then
               Throw New System.ArgumentException("クエリが指定されていません。")
           End If

           If (Not _refconn) AndAlso _connectionString = String.Empty Then
               Throw New System.ArgumentException("接続文字列が設定されていません。")
           End If
           Dim cn As OleDbConnection = If(_refconn, _connection, Nothing)

           Try
               If (Not _refconn) Then
                   cn = New OleDbConnection(_connectionString)
                   cn.Open()
               End If

               ' The adapter runs commandText on cn, which is already open when this call created
               ' it, and the adapter is disposed on leaving the Using block.
               Using dta As New OleDbDataAdapter(commandText, cn)
               Dim dt As New DataTable()
                       Try
                   dta.Fill(dt)
                   ' A copy is returned because the Finally below disposes the table that was
                   ' filled.
                   Return dt.Copy()
                           Catch ex As Exception
                               Call Logger.WarnOut("[OleDbDataHelper][SelectQuery->Catch]", ex, Nothing, "", 0)
                               Throw ex
                           Finally
                   dt.Dispose()
                       End Try

               End Using
           Catch ex As Exception
               Call Logger.WarnOut("[OleDbDataHelper][SelectQuery->Catch]", ex, Nothing, "", 0)
               Throw ex
           Finally
               If Not _refconn AndAlso cn IsNot Nothing Then
                   If cn.State = ConnectionState.Open Then
                       cn.Close()
                   End If

                   cn.Dispose()
               End If


           End Try

       End Function

#End Region


   End Class
