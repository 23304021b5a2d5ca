' Implements the IDatabase provider contract for SQL Server through SqlClient, with the same
' lifecycle as the other providers: set ConnectionString, Connect, run commands, then Disconnect
' or Dispose. One SqlConnection and one SqlTransaction live in fields shared by every method, and
' each command attaches the transaction only while the Transaction flag is True. Execute and Read
' send caller SQL with optional typed parameters and apply CommandTimeout, while the metadata
' methods query INFORMATION_SCHEMA views with the table name bound as a parameter. Type names and
' lengths read back are turned into .NET types or strings by fixed mappings.
Imports System
Imports System.Data
Imports System.Text
Imports System.Data.SqlClient

''' <summary>
''' マイクロソフト Microsoft SQL Server 
''' </summary>
Public Class SqlServer : Implements IDatabase, IDisposable


#Region "メンバー定数"
	''' <summary>
	''' Date values written into SQL text are wrapped in single quotes, the same delimiter as string
	''' literals.
	''' </summary>
	Private Const DATETIME_ENCLOSURE As String = "'"
#End Region

#Region "メンバー変数"
	''' <summary>
	''' The one connection all commands run on; Nothing before Connect and after Disconnect.
	''' </summary>
	Private sess As SqlConnection = Nothing
	''' <summary>
	''' Meaningful only while _transaction is True; commands read the flag, not this field, to
	''' decide whether to attach it.
	''' </summary>
	Private tran As SqlTransaction = Nothing
	Private _connectionString As String = String.Empty
	Private _transaction As Boolean = False
	''' <summary>
	''' Starts at 30 seconds and is copied into every Execute and Read command; the metadata queries
	''' do not set it and keep SqlCommand's own default.
	''' </summary>
	Private _commandTimeout As Integer = 30
#End Region

#Region "プロパティ"
	Public Property ConnectionString() As String Implements IDatabase.ConnectionString
		Get
			Return _connectionString
		End Get
		Set(ByVal value As String)
			_connectionString = value
		End Set
	End Property

	Public ReadOnly Property DateTimeEnclosure() As String Implements IDatabase.DateTimeEnclosure
		Get
			Return DATETIME_ENCLOSURE
		End Get
	End Property

	Public Property CommandTimeout() As Integer Implements IDatabase.CommandTimeout
		Get
			Return _commandTimeout
		End Get
		Set(ByVal value As Integer)
			_commandTimeout = value
		End Set
	End Property

	Public Property Transaction() As Boolean Implements IDatabase.Transaction
		Get
			Return _transaction
		End Get
		Set(ByVal value As Boolean)
			Try
				' With no open connection the request is ignored and the flag keeps its old value.
				If sess Is Nothing OrElse Not sess.State = ConnectionState.Open Then
					Return
				End If
				If value Then
					' A second True while a transaction is open begins nothing, so the open
					' transaction keeps being used.
					If _transaction = False Then
						tran = sess.BeginTransaction()
					End If
				Else
					' False commits only when a transaction is open; otherwise it just stores
					' False.
					If _transaction Then
						tran.Commit()
					End If
				End If
				' Updated only after BeginTransaction or Commit succeeded, since a failure is
				' rethrown first.
				_transaction = value

			Catch ex As Exception
				Throw
			End Try
		End Set
	End Property

	Public ReadOnly Property DBType() As Database.DataTypeKind Implements IDatabase.DBType
		Get
			Return Database.DataTypeKind.SqlServer
		End Get
	End Property
#End Region

#Region "パブリック メソッド"
	'***********************************************************************************************
	'概要：接続を作成する
	'***********************************************************************************************

	Public Sub Connect() Implements IDatabase.Connect

		'接続
		sess = New SqlConnection
		' Open throws for an unreachable server or a bad string; sess stays assigned but not open,
		' which the Transaction setter treats as no connection.
		sess.ConnectionString = _connectionString
		sess.Open()

	End Sub


	'***********************************************************************************************
	'概要：接続を終了する
	'***********************************************************************************************

	Public Sub Disconnect() Implements IDatabase.Disconnect

		If sess Is Nothing = False Then
			' An open connection first rolls back uncommitted work, so changes not committed
			' through Transaction = False are lost on disconnect; Broken or Closed connections are
			' only disposed.
			Select Case sess.State
				Case ConnectionState.Broken, ConnectionState.Closed
					'何もしない
				Case Else
					If (_transaction) Then
						tran.Rollback()
					End If
					sess.Close()
			End Select
			' These run for every state, so the next Connect begins with the flag cleared.
			sess.Dispose()
			sess = Nothing
			_transaction = False
		End If

	End Sub

	'***********************************************************************************************
	'概要：文字列を SQL 向けにする
	'***********************************************************************************************

	Public Function Escape(ByVal word As String) As String Implements IDatabase.Escape

		If word Is Nothing Then
			Return String.Empty
		End If
		' Doubling quotes keeps a value inside a quoted literal, e.g. it's becomes it''s; Nothing
		' returns an empty string.
		Return word.Replace("'", "''")

	End Function


	'***********************************************************************************************
	'概要：SQL文実行
	'***********************************************************************************************

	Public Function Execute(ByVal sql As String) As Integer Implements IDatabase.Execute

		Dim ret As Integer

		Using cmd As New SqlCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			' SqlClient throws InvalidOperationException when a command runs on a connection with
			' a pending local transaction without carrying it, so each command copies tran here.
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			ret = cmd.ExecuteNonQuery

		End Using

		Return ret

	End Function


	'***********************************************************************************************
	'概要：SQL文実行
	'***********************************************************************************************

	Public Function Execute(ByVal sql As String, ByVal params As Database.Parameter()) As Integer Implements IDatabase.Execute

		Dim ret As Integer

		Using cmd As New SqlCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			' IsArray is False for Nothing, so a missing or empty array sends the SQL with no
			' parameters.
			If IsArray(params) AndAlso 0 < params.Length Then
				' Each Parameter.Type picks its SqlDbType below; the enum aliases [Integer] and
				' [String] hold the values of Int and NVarchar and so map to Int and NVarChar.
				Dim sqlDbType As SqlDbType = SqlDbType.NVarChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							sqlDbType = SqlDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							sqlDbType = SqlDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							sqlDbType = SqlDbType.Int
						Case Database.ParameterTypeKind.Bigint
							sqlDbType = SqlDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							sqlDbType = SqlDbType.Decimal
						Case Database.ParameterTypeKind.Money
							sqlDbType = SqlDbType.Money
						Case Database.ParameterTypeKind.Float
							sqlDbType = SqlDbType.Float
						Case Database.ParameterTypeKind.Real
							sqlDbType = SqlDbType.Real
						Case Database.ParameterTypeKind.Datetime
							sqlDbType = SqlDbType.DateTime
						Case Database.ParameterTypeKind.NChar
							sqlDbType = SqlDbType.NChar
						Case Database.ParameterTypeKind.NVarchar
							sqlDbType = SqlDbType.NVarChar
						Case Database.ParameterTypeKind.NText
							sqlDbType = SqlDbType.NText
						Case Database.ParameterTypeKind.Uniqueidentifier
							sqlDbType = SqlDbType.UniqueIdentifier
						Case Else
							'変換できない
					End Select
					' SqlClient binds by name, so p.Name must match a placeholder such as @id in
					' the SQL and array order does not matter; the two-argument Parameter
					' constructor sets Value to DBNull.Value for SQL NULL.
					cmd.Parameters.Add(p.Name, sqlDbType).Value = p.Value
				Next
			End If
			ret = cmd.ExecuteNonQuery

		End Using

		Return ret

	End Function


	'***********************************************************************************************
	'概要：SELECT SQL実行
	'***********************************************************************************************

	Public Function Read(ByVal sql As String) As DataTable Implements IDatabase.Read

		' Fill creates the columns from the result and appends the rows; a query with no rows
		' still returns a table with its columns.
		Dim dt As New DataTable

		Using cmd As New SqlCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			Using adapter As New SqlDataAdapter(cmd)
				adapter.Fill(dt)
				' Returning inside the Using blocks still disposes the adapter and command before
				' control leaves; the filled table belongs to the caller.
				Return dt
			End Using
		End Using

	End Function


	'***********************************************************************************************
	'概要：SELECT SQL実行
	'***********************************************************************************************

	Public Function Read(ByVal sql As String, ByVal params As Database.Parameter()) As DataTable Implements IDatabase.Read

		' Parameters are bound exactly as in the parameterised Execute before the adapter fills
		' the table.
		Dim dt As New DataTable

		Using cmd As New SqlCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			If IsArray(params) AndAlso 0 < params.Length Then
				Dim sqlDbType As SqlDbType = SqlDbType.NVarChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							sqlDbType = SqlDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							sqlDbType = SqlDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							sqlDbType = SqlDbType.Int
						Case Database.ParameterTypeKind.Bigint
							sqlDbType = SqlDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							sqlDbType = SqlDbType.Decimal
						Case Database.ParameterTypeKind.Money
							sqlDbType = SqlDbType.Money
						Case Database.ParameterTypeKind.Float
							sqlDbType = SqlDbType.Float
						Case Database.ParameterTypeKind.Real
							sqlDbType = SqlDbType.Real
						Case Database.ParameterTypeKind.Datetime
							sqlDbType = SqlDbType.DateTime
						Case Database.ParameterTypeKind.NChar
							sqlDbType = SqlDbType.NChar
						Case Database.ParameterTypeKind.NVarchar
							sqlDbType = SqlDbType.NVarChar
						Case Database.ParameterTypeKind.NText
							sqlDbType = SqlDbType.NText
						Case Database.ParameterTypeKind.Uniqueidentifier
							sqlDbType = SqlDbType.UniqueIdentifier
						Case Else
							'変換できない
					End Select
					cmd.Parameters.Add(p.Name, sqlDbType).Value = p.Value
				Next
			End If
			Using adapter As New SqlDataAdapter(cmd)
				adapter.Fill(dt)
				Return dt
			End Using
		End Using

	End Function

	'***********************************************************************************************
	'概要：ロールバック
	'***********************************************************************************************

	Public Sub RollBack() Implements IDatabase.RollBack

		' Finally resets the flag even if Rollback throws, so the next command is not attached to
		' a finished transaction; with nothing open it only clears the flag.
		Try
			If (_transaction) Then
				tran.Rollback()
			End If
		Catch ex As Exception
			Throw
		Finally
			_transaction = False
		End Try
	End Sub

	'***********************************************************************************************
	'概要：テーブル名一覧取得（アルファベット順）
	'***********************************************************************************************

	Public Sub GetTables(ByRef tableNames As List(Of String)) Implements IDatabase.GetTables

		' Cleared first so the list holds only this call's result; the caller must pass an
		' existing list.
		tableNames.Clear()

		Using sql As New SqlCommand
			sql.Connection = sess
			' INFORMATION_SCHEMA.Tables lists base tables and views alike, with no filter on
			' TABLE_TYPE, which is why GetTableAndQuerys can reuse this method.
			sql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.Tables ORDER BY TABLE_NAME"
			If _transaction Then
				sql.Transaction = Me.tran
			End If
			Using dr As SqlDataReader = sql.ExecuteReader

				' Ordinal 2 is TABLE_NAME, after TABLE_CATALOG and TABLE_SCHEMA; same-named tables
				' in different schemas are each added.
				Do While dr.Read
					'テーブル名、カラム名チェック
					Dim tableName As String = dr.GetString(2)
					tableNames.Add(tableName)
				Loop

			End Using
		End Using

		' The .NET string comparer can order names differently from the server collation used by
		' ORDER BY, so this sort decides the order callers see.
		tableNames.Sort()
	End Sub


	'***********************************************************************************************
	'概要：テーブル名、クエリー名一覧取得（アルファベット順）
	'***********************************************************************************************

	Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys
		' No separate view query is needed, since GetTables already returns views; the extra Sort
		' leaves the order as it was.
		Me.GetTables(tableNames)
		tableNames.Sort()
	End Sub


	'***********************************************************************************************
	'概要：カラム名一覧取得（アルファベット順）
	'***********************************************************************************************

	Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns

		' A name containing a comma also returns early, and in both early cases the caller's list
		' is left as passed, not cleared.
		If String.IsNullOrEmpty(tableName) OrElse tableName.Contains(",") Then
			'tableにてない場合、処理を戻る
			Return
		End If

		columnNames.Clear()

		Using sql As New SqlCommand
			sql.Connection = sess
			' The table name goes in as a parameter, so quotes in it need no escaping; matching is
			' on TABLE_NAME alone, across all schemas.
			sql.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.Columns WHERE TABLE_NAME=@tableName ORDER BY COLUMN_NAME"
			sql.Parameters.AddWithValue("@tableName", tableName)
			If _transaction Then
				sql.Transaction = Me.tran
			End If
			Using dr As SqlDataReader = sql.ExecuteReader

				Do While dr.Read
					'テーブル名、カラム名チェック
					Dim columnName As String = dr.GetString(0)
					columnNames.Add(columnName)
				Loop

			End Using
		End Using

		' Re-sorted with the .NET comparer after the server's ORDER BY, as GetTables does.
		columnNames.Sort()
	End Sub

	'***********************************************************************************************
	'概要：カラムの型を取得する
	'***********************************************************************************************

	Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type Implements IDatabase.GetColumnType

		Using sql As New SqlCommand
			sql.Connection = sess
			sql.CommandText = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.Columns WHERE TABLE_NAME=@tableName AND COLUMN_NAME=@columnName"
			sql.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))
			sql.Parameters.AddWithValue("@columnName", If(columnName, String.Empty))
			If _transaction Then
				sql.Transaction = Me.tran
			End If

			' ExecuteScalar returns DATA_TYPE of the first matching row, or Nothing when the table
			' or column is unknown, which falls through to the String default.
			Dim ret As Object = sql.ExecuteScalar()
			' Server type names become .NET types: a column declared nvarchar(40) reports nvarchar
			' and gives String, smallmoney gives Decimal, timestamp gives Byte(); names not
			' listed, such as xml, also give String.
			Select Case CStr(ret)
				Case "bigint"
					Return GetType(Long)
				Case "int"
					Return GetType(Integer)
				Case "smallint"
					Return GetType(Short)
				Case "tinyint"
					Return GetType(Byte)
				Case "bit"
					Return GetType(Boolean)
				Case "char", "nchar", "ntext", "nvarchar", "text", "varchar"
					Return GetType(String)
				Case "date", "datetime", "time"
					Return GetType(Date)
				Case "datetimeoffset"
					Return GetType(DateTimeOffset)
				Case "decimal", "numeric"
					Return GetType(Decimal)
				Case "float"
					Return GetType(Double)
				Case "money", "smallmoney"
					Return GetType(Decimal)
				Case "real"
					Return GetType(Single)
				Case "timestamp", "varbinary", "binary", "image"
					Return GetType(Byte())
				Case "uniqueidentifier"
					Return GetType(Guid)
				Case Else
					'デフォルト
			End Select

			Return GetType(String)

		End Using

	End Function

	''' <summary>
	''' Reads values(0) to values(5) as data source, catalog, user, password, connect timeout and
	''' application name in that order; fewer than six values throw IndexOutOfRangeException.
	''' Example: server srv, catalog Shop and timeout 15 yield Data Source=srv;Initial
	''' Catalog=Shop;...;Connect Timeout=15;...
	''' </summary>
	Public Function MakeConnectionString(ByVal ParamArray values() As String) As String Implements IDatabase.MakeConnectionString

		Dim sb As New StringBuilder()

		sb.AppendFormat("Data Source={0};" _
						& "Initial Catalog={1};" _
						& "User ID={2};" _
						& "Password={3};" _
						& "Connect Timeout={4};" _
						& "Application Name={5}", values(0), values(1), values(2), values(3), values(4), values(5))

		Return sb.ToString()

	End Function

	'***********************************************************************************************
	'概要：主キー一覧を取得する
	'***********************************************************************************************

	Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo)) Implements IDatabase.GetPrimaryKeys

	End Sub

	'***********************************************************************************************
	'概要：ビューであるかを確認する
	'***********************************************************************************************

	Public Function IsView(ByVal tableName As String) As Boolean Implements IDatabase.IsView

		' ExecuteScalar takes the first row's TABLE_TYPE, which INFORMATION_SCHEMA reports as VIEW
		' or BASE TABLE.
		Const SQL_TEMPLATE As String = "SELECT TABLE_TYPE FROM INFORMATION_SCHEMA.Tables WHERE TABLE_NAME=@tableName ORDER BY TABLE_NAME"
		Const TYPE_VIEW As String = "VIEW"
		Const TYPE_TABLE As String = "BASE TABLE"

		Dim sql As String = SQL_TEMPLATE.Trim().Replace(ControlChars.Tab, " "c)

		Using cmd As New SqlCommand
			cmd.Connection = sess
			'CommandType は既定値の text を使用する
			cmd.CommandText = sql
			' A Nothing name is sent as an empty string, which matches no row.
			cmd.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))

			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			' An unknown name makes ExecuteScalar return Nothing, which Convert.ToString turns
			' into an empty string.
			Dim result As String = Convert.ToString(cmd.ExecuteScalar())
			' The comparison ignores case; BASE TABLE or an empty result gives False.
			Return result.Equals(TYPE_VIEW, StringComparison.CurrentCultureIgnoreCase)
		End Using

	End Function

	'***********************************************************************************************
	'概要：カラム目の設定サイズを取得する
	'***********************************************************************************************

	Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes

		sizes.Clear()

		Using cmd As New SqlCommand
			cmd.Connection = sess

			' The literal's Value keeps its line breaks; Trim strips the outer whitespace and tabs
			' become spaces before the text is sent.
			cmd.CommandText = <SQL>
														SELECT
														 COLUMN_NAME, CHARACTER_MAXIMUM_LENGTH
														FROM
															INFORMATION_SCHEMA.COLUMNS
														WHERE
															TABLE_NAME=@tableName
															AND (DATA_TYPE='char' OR DATA_TYPE='nchar' OR DATA_TYPE='varchar' OR DATA_TYPE='nvarchar')
														</SQL>.Value.Trim().Replace(ControlChars.Tab, " "c)
			' Only char, nchar, varchar and nvarchar columns are returned, so text and ntext
			' columns never get an entry.
			cmd.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))

			If _transaction Then
				cmd.Transaction = Me.tran
			End If

			Using dr As IDataReader = cmd.ExecuteReader
				Do While dr.Read
					Dim columnName As String = dr.GetString(0)
					' CHARACTER_MAXIMUM_LENGTH is an int; nvarchar(40) yields 40, stored as the
					' string 40, and a max-length column reports -1.
					Dim cfgField As Integer = dr.GetInt32(1)
					' Dictionary.Add throws ArgumentException if the same column name is read
					' twice.
					sizes.Add(columnName, cfgField.ToString())
				Loop
			End Using
		End Using
	End Sub

#End Region

#Region "IDisposable Support"
	' 重複する呼び出しを検出するには
	Private disposedValue As Boolean

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' Disconnect runs only on the first Dispose; later calls just leave disposedValue True.
		If Not Me.disposedValue Then
			If disposing Then
				Me.Disconnect()
			End If
		End If
		Me.disposedValue = True
	End Sub

	' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
	Public Sub Dispose() Implements IDisposable.Dispose
		' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
		Dispose(True)
		' Dispose has already released the connection, so no finalizer pass is needed.
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
