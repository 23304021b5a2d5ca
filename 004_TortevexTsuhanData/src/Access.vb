' Implements the IDatabase provider contract for Access database files over OLE DB. It holds one
' OleDbConnection and at most one OleDbTransaction for the object's lifetime. Connect opens the
' connection from ConnectionString, and every command method then builds a throwaway OleDbCommand
' on that shared connection, attaching the open transaction whenever the Transaction flag is True.
' Metadata methods read either OLE DB schema rowsets or the schema table of a SELECT * against the
' named table. Callers set ConnectionString, call Connect before any command, and finish with
' Disconnect or Dispose, which rolls back work still uncommitted.
Imports System.Text

Imports System.Data.OleDb

''' <summary>
''' マイクロソフト アクセス データベース プロバイダ。
''' </summary>
Public Class Access : Implements IDatabase, IDisposable
#Region "メンバー定数"
	''' <summary>
	''' Date literals written into SQL text are wrapped in this string, the number sign that
	''' Access SQL uses for date literals.
	''' </summary>
	Private Const DATETIME_ENCLOSURE As String = "#"
#End Region

#Region "メンバー変数"
	''' <summary>
	''' The single connection every command runs on; Nothing before Connect and again after
	''' Disconnect, so command methods need Connect to have run first.
	''' </summary>
	Private sess As OleDb.OleDbConnection = Nothing
	''' <summary>
	''' Holds the transaction begun by the Transaction setter; commands attach it only while
	''' _transaction is True, so the flag, not this field, decides whether it is in use.
	''' </summary>
	Private trans As OleDb.OleDbTransaction = Nothing
	Private _connectionString As String = String.Empty
	''' <summary>
	''' Tracks whether trans is open; set by the Transaction setter and cleared by Disconnect and
	''' RollBack.
	''' </summary>
	Private _transaction As Boolean = False
	''' <summary>
	''' Copied into every Execute and Read command; 0 means ADO.NET waits without a time limit.
	''' </summary>
	Private _commandTimeout As Integer = 0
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

	'***********************************************************************************************
	'概要：NotImplemented
	'***********************************************************************************************

	Public Property CommandTimeout() As Integer Implements IDatabase.CommandTimeout
		Get
			Return _commandTimeout
		End Get
		Set(ByVal value As Integer)
		End Set
	End Property

	''' <summary>
	''' Setting True begins a transaction and setting False commits it; discarding work goes
	''' through RollBack instead. Nothing happens while the connection is not open, also before
	''' Connect or after Disconnect, when there is no connection.
	''' </summary>
	Public Property Transaction() As Boolean Implements IDatabase.Transaction
		Get
			Return _transaction
		End Get
		Set(ByVal value As Boolean)
			Try
				' With no open connection the request is dropped and _transaction keeps its old
				' value, so the getter can still report False right after setting True.
				If sess Is Nothing OrElse Not sess.State = ConnectionState.Open Then
					Return
				End If

				If value Then
					' Setting True again while a transaction is open begins nothing new; the
					' existing transaction stays in use.
					If _transaction = False Then
						trans = sess.BeginTransaction()
					End If
				Else
					' Setting False with no open transaction commits nothing and only records
					' False.
					If _transaction Then
						trans.Commit()
					End If
				End If

				' Reached only after BeginTransaction or Commit succeeded, because an exception
				' from either is rethrown before the flag changes.
				_transaction = value

			Catch ex As Exception
				Throw
			End Try
		End Set
	End Property

	Public ReadOnly Property DBType() As Database.DataTypeKind Implements IDatabase.DBType
		Get
			Return Database.DataTypeKind.Access
		End Get
	End Property
#End Region

#Region "パブリック メソッド"
	''' <summary>
	''' Builds a new connection from the stored string each time; if Open throws on a bad string,
	''' sess stays assigned but not open, and the Transaction setter then ignores requests.
	''' </summary>
	Public Sub Connect() Implements IDatabase.Connect

		sess = New OleDb.OleDbConnection()
		sess.ConnectionString = _connectionString
		sess.Open()

	End Sub

	Public Sub Disconnect() Implements IDatabase.Disconnect

		If sess Is Nothing = False Then
			' Broken or Closed connections are only disposed; an open one first rolls back
			' uncommitted work, so changes not committed through Transaction = False are lost
			' here.
			Select Case sess.State
				Case ConnectionState.Broken, ConnectionState.Closed
					'何もしない
				Case Else
					If _transaction Then
						trans.Rollback()
					End If
					sess.Close()
			End Select
			' Disposal and the flag reset run whatever the state was, so a later Connect starts
			' with no transaction.
			sess.Dispose()
			sess = Nothing
			_transaction = False
		End If

	End Sub

	''' <summary>
	''' Doubles single quotes for text placed inside a quoted SQL literal, e.g. O'Brien becomes
	''' O''Brien; Nothing becomes an empty string instead of raising.
	''' </summary>
	Public Function Escape(ByVal word As String) As String Implements IDatabase.Escape

		If word Is Nothing Then
			Return String.Empty
		End If
		Return word.Replace("'", "''")

	End Function

	Public Function Execute(ByVal sql As String) As Integer Implements IDatabase.Execute

		Dim ret As Integer

		Using cmd As New OleDb.OleDbCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			' ADO.NET rejects a command on a connection with a pending local transaction unless
			' the command carries it, so each method copies trans here when the flag is set.
			If _transaction Then cmd.Transaction = Me.trans
			cmd.CommandTimeout = _commandTimeout
			ret = cmd.ExecuteNonQuery

		End Using

		Return ret

	End Function

	Public Function Execute(ByVal sql As String, ByVal params As Database.Parameter()) As Integer Implements IDatabase.Execute

		Dim ret As Integer

		Using cmd As New OleDbCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans
			cmd.CommandTimeout = _commandTimeout

			' IsArray is False for Nothing, so a missing or empty array leaves the command with no
			' parameters.
			If IsArray(params) AndAlso 0 < params.Length Then
				' Reassigned for each parameter by the Select below; the enum aliases [Integer]
				' and [String] share the values of Int and NVarchar and so land on those cases.
				Dim oleType As OleDb.OleDbType = OleDb.OleDbType.VarWChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							oleType = OleDb.OleDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							oleType = OleDb.OleDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							oleType = OleDb.OleDbType.Integer
						Case Database.ParameterTypeKind.Bigint
							oleType = OleDb.OleDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							oleType = OleDb.OleDbType.Decimal
						Case Database.ParameterTypeKind.Money
							oleType = OleDb.OleDbType.Currency
						Case Database.ParameterTypeKind.Float
							oleType = OleDb.OleDbType.Double
						Case Database.ParameterTypeKind.Real
							oleType = OleDb.OleDbType.Single
						Case Database.ParameterTypeKind.Datetime
							oleType = OleDb.OleDbType.[Date]
						Case Database.ParameterTypeKind.NChar
							oleType = OleDb.OleDbType.WChar
						Case Database.ParameterTypeKind.NVarchar
							oleType = OleDb.OleDbType.VarWChar
						Case Database.ParameterTypeKind.NText
							' NText has no separate long-text mapping here and binds as VarWChar,
							' the same as NVarchar.
							oleType = OleDb.OleDbType.VarWChar
						Case Database.ParameterTypeKind.Uniqueidentifier
							oleType = OleDb.OleDbType.Guid
						Case Else
							'変換できない
					End Select
					' OLE DB binds parameters by position, not by name, so the array order must
					' match the order of the placeholders in the SQL; Name is only a label.
					cmd.Parameters.Add(p.Name, oleType).Value = p.Value
				Next
			End If
			ret = cmd.ExecuteNonQuery()
		End Using

		Return ret

	End Function

	''' <summary>
	''' Fill adds the result's columns and rows to a new table; a query with no rows still returns a
	''' table with its columns.
	''' </summary>
	Public Function Read(ByVal sql As String) As DataTable Implements IDatabase.Read

		Dim dt As New DataTable

		Using cmd As New OleDb.OleDbCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans
			cmd.CommandTimeout = _commandTimeout
			Using adapter As New OleDb.OleDbDataAdapter(cmd)
				adapter.Fill(dt)
				' Returning inside the Using blocks still disposes the adapter and command; only
				' the filled DataTable goes back to the caller.
				Return dt
			End Using
		End Using

	End Function

	''' <summary>
	''' Binds parameters exactly as the parameterised Execute does, then fills the table as the
	''' single-argument Read does.
	''' </summary>
	Public Function Read(ByVal sql As String, ByVal params As Database.Parameter()) As DataTable Implements IDatabase.Read

		Dim dt As New DataTable

		Using cmd As New OleDbCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans
			cmd.CommandTimeout = _commandTimeout

			If IsArray(params) AndAlso 0 < params.Length Then
				Dim oleType As OleDb.OleDbType = OleDb.OleDbType.VarWChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							oleType = OleDb.OleDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							oleType = OleDb.OleDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							oleType = OleDb.OleDbType.Integer
						Case Database.ParameterTypeKind.Bigint
							oleType = OleDb.OleDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							oleType = OleDb.OleDbType.Decimal
						Case Database.ParameterTypeKind.Money
							oleType = OleDb.OleDbType.Currency
						Case Database.ParameterTypeKind.Float
							oleType = OleDb.OleDbType.Double
						Case Database.ParameterTypeKind.Real
							oleType = OleDb.OleDbType.Single
						Case Database.ParameterTypeKind.Datetime
							oleType = OleDb.OleDbType.[Date]
						Case Database.ParameterTypeKind.NChar
							oleType = OleDb.OleDbType.WChar
						Case Database.ParameterTypeKind.NVarchar
							oleType = OleDb.OleDbType.VarWChar
						Case Database.ParameterTypeKind.NText
							oleType = OleDb.OleDbType.VarWChar
						Case Database.ParameterTypeKind.Uniqueidentifier
							oleType = OleDb.OleDbType.Guid
						Case Else
							'変換できない
					End Select
					cmd.Parameters.Add(p.Name, oleType).Value = p.Value
				Next
			End If
			Using adapter As New OleDb.OleDbDataAdapter(cmd)
				adapter.Fill(dt)
				Return dt
			End Using
		End Using

	End Function

	''' <summary>
	''' Finally clears the flag even when Rollback throws, so later commands stop attaching the
	''' finished transaction; with no transaction open it only clears the flag.
	''' </summary>
	Public Sub RollBack() Implements IDatabase.RollBack

		Try
			If _transaction Then
				trans.Rollback()
			End If
		Catch ex As Exception
			Throw
		Finally
			_transaction = False
		End Try
	End Sub

	Public Sub GetTables(ByRef tableNames As List(Of String)) Implements IDatabase.GetTables

		' Emptied first so the list holds only this call's names; the caller must pass an existing
		' list.
		tableNames.Clear()

		'テーブル
		Using dt As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
			' The restriction array {catalog, schema, table, type} limits the Tables rowset to
			' type TABLE, and the compare below repeats that filter case-insensitively, so system
			' tables and queries stay out.
			For Each row As DataRow In dt.Rows
				If 0 = String.Compare(row("TABLE_TYPE").ToString(), "TABLE", True) Then
					tableNames.Add(row("TABLE_NAME").ToString())
				End If
			Next
		End Using

		'並べ替え
		tableNames.Sort()
	End Sub

	Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys

		' GetTables clears and sorts on its own; the Views rowset entries are then appended and
		' the combined list sorted, so tables and queries end up interleaved alphabetically.
		tableNames.Clear()

		'テーブル
		GetTables(tableNames)

		'クエリー
		Using dt As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Views, New Object() {})
			For Each row As DataRow In dt.Rows
				tableNames.Add(row("TABLE_NAME").ToString())
			Next
		End Using

		'並べ替え
		tableNames.Sort()
	End Sub

	''' <summary>
	''' An empty or Nothing table name returns an empty list without touching the connection;
	''' otherwise the Columns rowset restricted to that table supplies the names, sorted
	''' alphabetically rather than in table order.
	''' </summary>
	Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns

		columnNames.Clear()

		If String.IsNullOrEmpty(tableName) Then
			Return
		End If

		Using dt As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, New Object() {Nothing, Nothing, tableName, Nothing})
			For Each row As DataRow In dt.Rows
				columnNames.Add(row("COLUMN_NAME").ToString())
			Next
		End Using

		'並べ替え
		columnNames.Sort()

	End Sub

	''' <summary>
	''' Runs SELECT * with SchemaOnly so only metadata comes back, matches ColumnName
	''' case-insensitively, and returns that column's .NET DataType; an unknown column returns
	''' String.
	''' </summary>
	Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type Implements IDatabase.GetColumnType

		'SQL 文の作成
		Dim xml As XElement = <SQL>
			SELECT
				*
			FROM [<%= tableName %>]
		 </SQL>
		' The XML literal keeps its line breaks and tabs; Trim drops the outer whitespace and tabs
		' become spaces, so table Orders gives SELECT, * and FROM [Orders] on separate lines.
		Dim sql As String = xml.Value.Trim().Replace(ControlChars.Tab, " "c)

		'SQL 実行
		Using cmd As New OleDb.OleDbCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans
			Using reader As OleDbDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
				Using dt As DataTable = reader.GetSchemaTable()
					For Each row As DataRow In dt.Rows
						If String.Compare(row("ColumnName").ToString(), columnName, True) = 0 Then
							'カラム名が一致
							Return CType(row("DataType"), Type)
						End If
					Next
				End Using
			End Using
		End Using

		Return GetType(String)

	End Function

	''' <summary>
	''' Only values(0), the data source, is read; calling with no values throws
	''' IndexOutOfRangeException. Example: sales.accdb gives Provider=Microsoft.ACE.OLEDB.12.0;Data
	''' Source=sales.accdb;
	''' </summary>
	Public Function MakeConnectionString(ByVal ParamArray values() As String) As String Implements IDatabase.MakeConnectionString

		Dim sb As New StringBuilder()

		sb.AppendFormat("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};", values(0))

		Return sb.ToString()

	End Function

	Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo)) Implements IDatabase.GetPrimaryKeys

		' KeyInfo makes the schema table carry IsKey and IsAutoIncrement; each key column becomes
		' a TableKeyInfo in schema-table order, and a table with no key leaves the list empty.
		columnNames.Clear()

		'SQL 文の作成
		Dim xml As XElement = <SQL>
			SELECT
				*
			FROM [<%= tableName %>]
		 </SQL>
		Dim sql As String = xml.Value.Trim().Replace(ControlChars.Tab, " "c)

		'SQL 実行
		Using cmd As New OleDb.OleDbCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans

			Using reader As OleDbDataReader = cmd.ExecuteReader(CommandBehavior.KeyInfo)
				Using dt As DataTable = reader.GetSchemaTable()
					For Each row As DataRow In dt.Rows
						If CBool(row("IsKey")) Then
							'主キー
							Dim info As New TableKeyInfo()
							info.ColumnName = row("ColumnName").ToString()
							info.DataType = CType(row("DataType"), Type)
							info.IsAutoIncrement = CBool(row("IsAutoIncrement"))
							columnNames.Add(info)
						End If
					Next
				End Using

			End Using
		End Using

	End Sub

	''' <summary>
	''' Any name that is not an exact, case-sensitive match among GetTables' names counts as a view,
	''' so orders when the table is Orders, or a name that does not exist, also returns True.
	''' </summary>
	Public Function IsView(ByVal tableName As String) As Boolean Implements IDatabase.IsView

		'テーブル一覧取得
		Dim tables As List(Of String) = New List(Of String)
		GetTables(tables)

		'ビュー判定
		Return Not tables.Contains(tableName)

	End Function

	''' <summary>
	''' Only columns whose .NET type is String are recorded, keyed by column name with ColumnSize as
	''' text; e.g. a text column of size 50 adds Name with value 50, while numeric and date columns
	''' are skipped.
	''' </summary>
	Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes

		sizes.Clear()

		'SQL 文の作成
		Dim xml As XElement = <SQL>
			SELECT
				*
			FROM [<%= tableName %>]
		 </SQL>
		Dim sql As String = xml.Value.Trim().Replace(ControlChars.Tab, " "c)

		'SQL 実行
		Using cmd As New OleDb.OleDbCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then cmd.Transaction = Me.trans

			Using reader As OleDbDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
				Using dt As DataTable = reader.GetSchemaTable()
					For Each row As DataRow In dt.Rows
						If CType(row("DataType"), Type) = GetType(String) Then
							sizes.Add(row("ColumnName").ToString(), row("ColumnSize").ToString())
						End If
					Next
				End Using

			End Using
		End Using

	End Sub

#End Region

#Region "IDisposable Support"
	' 重複する呼び出しを検出するには
	Private disposedValue As Boolean

	' IDisposable
	Protected Overridable Sub Dispose(ByVal disposing As Boolean)
		' disposedValue makes the second and later Dispose calls skip Disconnect.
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
		' No finalizer work remains once Dispose has run, so the runtime is told to skip it.
		GC.SuppressFinalize(Me)
	End Sub
#End Region


End Class
