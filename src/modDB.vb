#Region " IMPORTS "
Imports System.Data.SQLite
#End Region ' IMPORTS

''' <summary>
''' Every routine here shares the one connection, command and reader below, so calls must not
''' overlap. Each call sets ConnectionString and opens the connection again.
''' </summary>
Module modDB

#Region " GLOBAL VARIABLES "
	'Database Connection
	Public SQLconnect As New SQLiteConnection
	Public SQLcommand As SQLiteCommand
	Public SQLreader As SQLiteDataReader
	Public SQLtransaction As SQLiteTransaction

	'Common Database variables
	Public gsConnection As String = ""

	''' <summary>
	''' While this is True, ExecuteNonQuery runs on the already open command and ignores its
	''' connection argument.
	''' </summary>
	Public gbInTransaction As Boolean = False

#End Region ' GLOBAL VARIABLES

	''' <summary>
	''' Create database file
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <returns>On success--True, On error--False</returns>
	''' <remarks></remarks>
	Function CreateDatabase(ByVal connection As String) As Boolean
		' Opening a SQLite connection creates the file when it does not exist. Any exception gives
		' False.
		Try
			SQLconnect.ConnectionString = connection
			SQLconnect.Open()
			SQLconnect.Close()
			CreateDatabase = True
		Catch ex As Exception
			SQLconnect.Close()
			CreateDatabase = False
		End Try
	End Function

	''' <summary>
	''' Get new DataTable for requested sql 
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <param name="sql">SQL query</param>
	''' <returns>On success--Filled datatable, On error--Empty datatable</returns>
	''' <remarks></remarks>
	Public Function GetDataTable(ByVal connection As String, ByVal sql As String) As DataTable
		Dim tbl As New DataTable

		' There is no Catch, so errors reach the caller after Finally has closed the connection.
		Try
			SQLconnect.ConnectionString = connection
			SQLconnect.Open()
			SQLcommand = SQLconnect.CreateCommand
			SQLcommand.CommandText = sql

			SQLreader = SQLcommand.ExecuteReader
			' When there are no rows, Load is skipped, so the table also has no columns.
			If SQLreader.HasRows Then tbl.Load(SQLreader)
			Return tbl
		Finally
			Call DisposeConnection()
			tbl.Dispose()
		End Try
	End Function

	''' <summary>
	''' Open and init connection
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <remarks></remarks>
	Public Sub OpenConnection(ByVal connection As String)
		' Leaves the connection open for later ExecuteNonQuery calls. Pair it with
		' CloseConnection.
		SQLconnect.ConnectionString = connection
		SQLconnect.Open()
		SQLcommand = SQLconnect.CreateCommand
		gbInTransaction = True
	End Sub

	''' <summary>
	''' Close and dispose global connection
	''' </summary>
	''' <remarks></remarks>
	Public Sub CloseConnection()

		Call DisposeConnection()
		gbInTransaction = False

	End Sub

	''' <summary>
	''' Begin Transaction and store connection
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <remarks></remarks>
	Public Sub BeginTransaction(ByVal connection As String)
		SQLconnect.ConnectionString = connection
		SQLconnect.Open()
		SQLcommand = SQLconnect.CreateCommand
		' The transaction is begun by SQL text on the shared command, so EndTransaction must
		' commit on that same command before anything else reuses it.
		SQLcommand.CommandText = "BEGIN TRANSACTION"
		SQLcommand.ExecuteNonQuery()
		gbInTransaction = True
	End Sub

	''' <summary>
	''' Execute sql command
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <param name="sql">SQL query</param>
	''' <returns>On success--Number of affected rows, On error--Zero</returns>
	''' <remarks></remarks>
	Public Function ExecuteNonQuery(ByVal connection As String, ByVal sql As String) As Integer
		' The connection argument is ignored on this path.
		If gbInTransaction Then
			SQLcommand.CommandText = sql
			Return SQLcommand.ExecuteNonQuery
		Else
			' Finally closes the connection on an error too, so the next call can open it again.
			Try
				SQLconnect.ConnectionString = connection
				SQLconnect.Open()
				SQLcommand = SQLconnect.CreateCommand
				SQLcommand.CommandText = sql
				ExecuteNonQuery = SQLcommand.ExecuteNonQuery
			Finally
				DisposeConnection()
			End Try
		End If
	End Function

	''' <summary>
	''' End Transaction
	''' </summary>
	''' <remarks></remarks>
	Public Sub EndTransaction()
		' Requires the command left open by BeginTransaction. A failed COMMIT still closes the
		' connection, which rolls the transaction back.
		Try
			SQLcommand.CommandText = "COMMIT"
			SQLcommand.ExecuteNonQuery()
		Finally
			DisposeConnection()
			gbInTransaction = False
		End Try
	End Sub

	''' <summary>
	''' Execute sql command which returns one single value.
	''' </summary>
	''' <param name="connection">Database connection string</param>
	''' <param name="sql">SQL query</param>
	''' <returns>On success--Field value, On error--Empty string</returns>
	''' <remarks></remarks>
	Public Function ExecuteScalar(ByVal connection As String, ByVal sql As String) As String
		' Stays empty when no row comes back. A NULL value also gives an empty string.
		ExecuteScalar = ""
		Try
			SQLconnect.ConnectionString = connection
			SQLconnect.Open()
			SQLcommand = SQLconnect.CreateCommand
			SQLcommand.CommandText = sql

			Dim obj As Object = SQLcommand.ExecuteScalar

			If obj IsNot Nothing Then
				ExecuteScalar = obj.ToString
			End If
		Finally
			Call DisposeConnection()
		End Try
	End Function

	''' <summary>
	''' Dispose connection
	''' </summary>
	''' <remarks></remarks>
	Public Sub DisposeConnection()

		If SQLconnect Is System.DBNull.Value Then
			Exit Sub
		End If

		' The reader is closed before its command and connection. The connection is closed, not
		' disposed, so the next call can reopen it.
		If SQLreader IsNot Nothing Then
			If Not SQLreader.IsClosed Then
				SQLreader.Close()
			End If
		End If
		If SQLcommand IsNot Nothing Then
			SQLcommand.Dispose()
		End If
		If SQLconnect IsNot Nothing Then
			SQLconnect.Close()
		End If
	End Sub

#Region " GENERAL LIBRARY FUNCTIONS FOR DATABASE METHODS "

	Public Function GetFieldFromRow(ByVal row As System.Data.DataRow, ByVal itemName As String) As String
		Try
			' Only String values come back. DBNull, numbers or an unknown column name give an
			' empty string.
			If TypeOf row(itemName) Is String Then Return CStr(row(itemName))
			Return String.Empty
		Catch ex As Exception
			Return String.Empty
		End Try
	End Function

	Public Function GetFieldFromRow(ByVal row As System.Data.DataRow, ByVal itemName As String, ByVal itemType As String) As Integer
		Try
			' SQLite integers usually arrive as Long. A value outside Integer range fails to
			' convert and returns 0, and other types, DBNull and unknown columns also return 0.
			If TypeOf row(itemName) Is Integer Or TypeOf row(itemName) Is Long Then Return row(itemName)
			Return 0
		Catch ex As Exception
			Return 0
		End Try
	End Function

#End Region ' GENERAL LIBRARY FUNCTIONS FOR DATABASE METHODS

End Module
