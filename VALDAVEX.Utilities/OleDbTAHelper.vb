' Shared helpers for table-adapter classes that hold an OleDbDataAdapter, a connection and an
' array of extra commands. They register a component with a container, dispose all of these pieces
' together, and enlist every command in one transaction.
Imports System.ComponentModel
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Public Class OleDbTAHelper
	''' <summary>
	''' Adds the table adapter to a container .
	''' </summary>
	Public Shared Sub AddToContainer(ByVal container As IContainer, ByVal component As Component)
		container.Add(component)
	End Sub

	' Dispose method for when we have both a Data Adapter and a Connection
	Public Shared Sub Dispose(ByVal adapter As OleDbDataAdapter, ByVal connection As OleDbConnection, ByVal commandCollection() As OleDbCommand)

		' The array itself may be Nothing, but its elements are disposed directly.
		If Not (commandCollection Is Nothing) Then
			For Each Command As OleDbCommand In commandCollection
				Command.Dispose()
			Next
		End If

		If Not (adapter Is Nothing) Then
               If Not (adapter.InsertCommand Is Nothing) Then
                   adapter.InsertCommand.Dispose()
               End If
			If Not (adapter.UpdateCommand Is Nothing) Then
				adapter.UpdateCommand.Dispose()
			End If
               If Not (adapter.DeleteCommand Is Nothing) Then
                   adapter.DeleteCommand.Dispose()
               End If

               adapter.Dispose()
           End If

		If Not (connection Is Nothing) Then
			connection.Dispose()
		End If

	End Sub

	' Assigns the transaction to every command of the adapter and of the command collection
	Public Shared Sub SetTransaction(ByVal adapter As OleDbDataAdapter, ByVal commandCollection() As OleDbCommand, ByVal transaction As OleDbTransaction)
		' Unlike Dispose, this requires a non-Nothing adapter; each of its four commands is
		' updated only if present.
		If Not (IsNothing(adapter.UpdateCommand)) Then
			adapter.UpdateCommand.Transaction = transaction
		End If

		If Not (IsNothing(adapter.InsertCommand)) Then
			adapter.InsertCommand.Transaction = transaction
		End If

		If Not (IsNothing(adapter.DeleteCommand)) Then
			adapter.DeleteCommand.Transaction = transaction
		End If

		If Not (IsNothing(adapter.SelectCommand)) Then
			adapter.SelectCommand.Transaction = transaction
		End If

		' commandCollection must be an array, because Nothing would fail at Length; Nothing
		' entries are skipped. Passing Nothing as transaction clears the transaction from every
		' command reached.
		For i As Integer = 0 To commandCollection.Length - 1
			If Not (commandCollection(i) Is Nothing) Then
				commandCollection(i).Transaction = transaction
			End If
		Next

	End Sub

End Class
