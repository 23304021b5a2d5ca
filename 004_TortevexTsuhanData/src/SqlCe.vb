' Implements the IDatabase provider contract for SQL Server Compact database files through the
' SqlServerCe classes, mirroring the SQL Server provider method for method. One SqlCeConnection
' and one SqlCeTransaction live in fields shared by every command. Connect must precede any
' command, and Disconnect or Dispose closes the connection after rolling back any open
' transaction. Execute and Read run caller SQL with optional typed parameters, while the metadata
' methods query INFORMATION_SCHEMA with the table name bound as @tableName. Type names and
' character lengths read back are converted to .NET types and strings by fixed rules.
Imports System
Imports System.Data
Imports System.Text
Imports System.Data.SqlServerCe

''' <summary>
''' マイクロソフト SQL Server Compact データベース プロバイダ。
''' </summary>
Public Class SqlCe : Implements IDatabase, IDisposable


#Region "メンバー定数"
	''' <summary>
	''' Date values placed into SQL text are quoted with single quotes, like string literals.
	''' </summary>
	Private Const DATETIME_ENCLOSURE As String = "'"
#End Region

#Region "メンバー変数"
	''' <summary>
	''' Shared by all commands; Nothing until Connect and again after Disconnect.
	''' </summary>
	Private sess As SqlCeConnection = Nothing
	''' <summary>
	''' Set by the Transaction setter and cleared by Disconnect; commands attach it only when
	''' _transaction is True.
	''' </summary>
	Private tran As SqlCeTransaction = Nothing
	Private _connectionString As String = String.Empty
	Private _transaction As Boolean = False
	''' <summary>
	''' Copied into every Execute and Read command, so 0 applies unless a caller sets another value
	''' first.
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
				' A missing or closed connection makes the setter return silently, leaving the
				' flag unchanged.
				If sess Is Nothing OrElse Not sess.State = ConnectionState.Open Then
					Return
				End If
				If value Then
					' Begins only if none is open, so repeated True calls keep using the first
					' transaction.
					If _transaction = False Then
						tran = sess.BeginTransaction()
					End If
				Else
					' Commits only an open transaction; False with none open only records the
					' flag.
					If _transaction Then
						tran.Commit()
					End If
				End If
				' Reached only after the begin or commit succeeded, because failures are rethrown
				' first.
				_transaction = value

			Catch ex As Exception
				Throw
			End Try
		End Set
	End Property

	Public ReadOnly Property DBType() As Database.DataTypeKind Implements IDatabase.DBType
		Get
			Return Database.DataTypeKind.SqlCe
		End Get
	End Property
#End Region

#Region "パブリック メソッド"
	'***********************************************************************************************
	'概要：接続を作成する
	'***********************************************************************************************

	Public Sub Connect() Implements IDatabase.Connect

		'接続
		sess = New SqlCeConnection
		sess.ConnectionString = _connectionString
		' A missing file or bad string makes Open throw, leaving sess assigned but not open, so
		' later Transaction requests are ignored.
		sess.Open()

	End Sub


	'***********************************************************************************************
	'概要：接続を終了する
	'***********************************************************************************************

	Public Sub Disconnect() Implements IDatabase.Disconnect

		If sess Is Nothing = False Then
			' Open connections roll back uncommitted work before closing, so anything not
			' committed through Transaction = False is lost; Broken or Closed ones go straight to
			' disposal.
			Select Case sess.State
				Case ConnectionState.Broken, ConnectionState.Closed
					'何もしない
				Case Else
					If (_transaction) Then
						tran.Rollback()
					End If
					sess.Close()
			End Select
			sess.Dispose()
			sess = Nothing
			_transaction = False
			' Clearing tran as well as the flag drops the finished transaction object, so nothing
			' from the old connection carries into the next Connect.
			tran = Nothing
		End If

	End Sub

	'***********************************************************************************************
	'概要：文字列を SQL 向けにする
	'***********************************************************************************************

	Public Function Escape(ByVal word As String) As String Implements IDatabase.Escape

		If word Is Nothing Then
			Return String.Empty
		End If
		' Each quote is doubled for use inside a quoted literal, e.g. 5'10 becomes 5''10; Nothing
		' returns an empty string.
		Return word.Replace("'", "''")

	End Function


	'***********************************************************************************************
	'概要：SQL文実行
	'***********************************************************************************************

	Public Function Execute(ByVal sql As String) As Integer Implements IDatabase.Execute

		Dim ret As Integer

		Using cmd As New SqlCeCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			' Attaches the open transaction so this command's changes become part of it and are
			' undone by RollBack or Disconnect.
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

		Using cmd As New SqlCeCommand

			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			' A Nothing or empty params array leaves the command with no parameters.
			If IsArray(params) AndAlso 0 < params.Length Then
				' Starts as NVarChar and is reassigned per parameter; [Integer] and [String] share
				' the values of Int and NVarchar, so they take those cases.
				Dim sqlCeType As SqlDbType = SqlDbType.NVarChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							sqlCeType = SqlDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							sqlCeType = SqlDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							sqlCeType = SqlDbType.Int
						Case Database.ParameterTypeKind.Bigint
							sqlCeType = SqlDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							sqlCeType = SqlDbType.Decimal
						Case Database.ParameterTypeKind.Money
							sqlCeType = SqlDbType.Money
						Case Database.ParameterTypeKind.Float
							sqlCeType = SqlDbType.Float
						Case Database.ParameterTypeKind.Real
							sqlCeType = SqlDbType.Real
						Case Database.ParameterTypeKind.Datetime
							sqlCeType = SqlDbType.DateTime
						Case Database.ParameterTypeKind.NChar
							sqlCeType = SqlDbType.NChar
						Case Database.ParameterTypeKind.NVarchar
							sqlCeType = SqlDbType.NVarChar
						Case Database.ParameterTypeKind.NText
							sqlCeType = SqlDbType.NText
						Case Database.ParameterTypeKind.Uniqueidentifier
							sqlCeType = SqlDbType.UniqueIdentifier
						Case Else
							'変換できない
					End Select
					' Value goes in as given; the two-argument Parameter constructor supplies
					' DBNull.Value for a SQL NULL.
					cmd.Parameters.Add(p.Name, sqlCeType).Value = p.Value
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

		' Fill builds the table's columns from the result and adds each row; an empty result still
		' yields the columns.
		Dim dt As New DataTable

		Using cmd As New SqlCeCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			Using adapter As New SqlCeDataAdapter(cmd)
				adapter.Fill(dt)
				' The adapter and command are disposed as control leaves the Using blocks; the
				' table goes to the caller.
				Return dt
			End Using
		End Using

	End Function


	'***********************************************************************************************
	'概要：SELECT SQL実行
	'***********************************************************************************************

	Public Function Read(ByVal sql As String, ByVal params As Database.Parameter()) As System.Data.DataTable Implements IDatabase.Read

		' Binds the parameters as the parameterised Execute does, then fills the table as the
		' plain Read does.
		Dim dt As New DataTable

		Using cmd As New SqlCeCommand
			cmd.Connection = sess
			cmd.CommandType = CommandType.Text
			cmd.CommandText = sql
			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			cmd.CommandTimeout = _commandTimeout
			If IsArray(params) AndAlso 0 < params.Length Then
				Dim sqlCeType As SqlDbType = SqlDbType.NVarChar
				For Each p As Database.Parameter In params
					Select Case p.Type
						Case Database.ParameterTypeKind.Tinyint
							sqlCeType = SqlDbType.TinyInt
						Case Database.ParameterTypeKind.Smallint
							sqlCeType = SqlDbType.SmallInt
						Case Database.ParameterTypeKind.Int
							sqlCeType = SqlDbType.Int
						Case Database.ParameterTypeKind.Bigint
							sqlCeType = SqlDbType.BigInt
						Case Database.ParameterTypeKind.Numeric
							sqlCeType = SqlDbType.Decimal
						Case Database.ParameterTypeKind.Money
							sqlCeType = SqlDbType.Money
						Case Database.ParameterTypeKind.Float
							sqlCeType = SqlDbType.Float
						Case Database.ParameterTypeKind.Real
							sqlCeType = SqlDbType.Real
						Case Database.ParameterTypeKind.Datetime
							sqlCeType = SqlDbType.DateTime
						Case Database.ParameterTypeKind.NChar
							sqlCeType = SqlDbType.NChar
						Case Database.ParameterTypeKind.NVarchar
							sqlCeType = SqlDbType.NVarChar
						Case Database.ParameterTypeKind.NText
							sqlCeType = SqlDbType.NText
						Case Database.ParameterTypeKind.Uniqueidentifier
							sqlCeType = SqlDbType.UniqueIdentifier
						Case Else
							'変換できない
					End Select
					cmd.Parameters.Add(p.Name, sqlCeType).Value = p.Value
				Next
			End If
			Using adapter As New SqlCeDataAdapter(cmd)
				adapter.Fill(dt)
				Return dt
			End Using
		End Using

	End Function

	'***********************************************************************************************
	'概要：ロールバック
	'***********************************************************************************************

	Public Sub RollBack() Implements IDatabase.RollBack

		' The flag is reset in Finally even when Rollback throws, so later commands no longer
		' attach the finished transaction; with none open only the flag is cleared.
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

		' Cleared first so the list holds only this call's names; the caller must pass an existing
		' list.
		tableNames.Clear()

		Using sql As New SqlCeCommand
			sql.Connection = sess
			' Column ordinal 2 of INFORMATION_SCHEMA.Tables is TABLE_NAME, read below; every row
			' is taken, whatever its TABLE_TYPE.
			sql.CommandText = "SELECT * FROM INFORMATION_SCHEMA.Tables ORDER BY TABLE_NAME"
			If _transaction Then
				sql.Transaction = Me.tran
			End If
			Using dr As SqlCeDataReader = sql.ExecuteReader

				Do While dr.Read
					'テーブル名、カラム名チェック
					Dim tableName As String = dr.GetString(2)
					tableNames.Add(tableName)
				Loop

			End Using
		End Using

		' The .NET comparer re-sorts after ORDER BY, so callers see its ordering.
		tableNames.Sort()
	End Sub


	'***********************************************************************************************
	'概要：テーブル名、クエリー名一覧取得（アルファベット順）
	'***********************************************************************************************

	Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys

		' Delegates to GetTables, which already returns every row of INFORMATION_SCHEMA.Tables;
		' the second Sort does not change the order.
		Me.GetTables(tableNames)

		tableNames.Sort()
	End Sub


	'***********************************************************************************************
	'概要：カラム名一覧取得（アルファベット順）
	'***********************************************************************************************

	Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns

		' An empty or Nothing name returns before Clear, so the caller's list keeps its previous
		' contents.
		If String.IsNullOrEmpty(tableName) Then
			'tableにてない場合、処理を戻る
			Return
		End If

		columnNames.Clear()

		Using sql As New SqlCeCommand
			sql.Connection = sess
			' The name is bound as @tableName, so quotes in it need no escaping; an unknown table
			' gives an empty list.
			sql.CommandText = "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.Columns WHERE TABLE_NAME=@tableName ORDER BY COLUMN_NAME"
			sql.Parameters.AddWithValue("@tableName", tableName)
			If _transaction Then
				sql.Transaction = Me.tran
			End If
			Using dr As SqlCeDataReader = sql.ExecuteReader

				Do While dr.Read
					'テーブル名、カラム名チェック
					Dim columnName As String = dr.GetString(0)
					columnNames.Add(columnName)
				Loop

			End Using
		End Using

		' Sorted again with the .NET comparer after the server's ORDER BY.
		columnNames.Sort()
	End Sub

	'***********************************************************************************************
	'概要：カラムの型を取得する
	'***********************************************************************************************

	Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type Implements IDatabase.GetColumnType

		Using sql As New SqlCeCommand
			sql.Connection = sess
			sql.CommandText = "SELECT DATA_TYPE FROM INFORMATION_SCHEMA.Columns WHERE TABLE_NAME=@tableName AND COLUMN_NAME=@columnName"
			sql.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))
			sql.Parameters.AddWithValue("@columnName", If(columnName, String.Empty))
			If _transaction Then
				sql.Transaction = Me.tran
			End If
			Using dr As System.Data.SqlServerCe.SqlCeDataReader = sql.ExecuteReader

				' ExecuteScalar gives the first row's DATA_TYPE, or Nothing when the table or
				' column is unknown; Nothing reaches the String default.
				Dim ret As Object = sql.ExecuteScalar()
				' Examples of the mapping: nvarchar gives String, bigint Long, money Decimal,
				' image Byte(), uniqueidentifier Guid; ntext and the other listed text types give
				' String, and unlisted names fall back to String.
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
		End Using

	End Function

	'***********************************************************************************************
	'概要：接続文字列を作成する
	'***********************************************************************************************

	Public Function MakeConnectionString(ByVal ParamArray values() As String) As String Implements IDatabase.MakeConnectionString

		Dim sb As New StringBuilder()

		' Only values(0), the data source, is read, followed by a fixed Locale Identifier; with no
		' values IndexOutOfRangeException is thrown. Example: shop.sdf gives Data
		' Source=shop.sdf;Locale Identifier=1033;
		sb.AppendFormat("Data Source={0};" _
						& "Locale Identifier=1033;", values(0))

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

		' The query returns TABLE_TYPE for the named table, and the first row decides the result.
		Const SQL_TEMPLATE As String = "SELECT TABLE_TYPE FROM INFORMATION_SCHEMA.Tables WHERE TABLE_NAME=@tableName ORDER BY TABLE_NAME"
		Const TYPE_VIEW As String = "VIEW"
		Const TYPE_TABLE As String = "BASE TABLE"

		Dim sql As String = SQL_TEMPLATE.Trim().Replace(ControlChars.Tab, " "c)

		Using cmd As New SqlCeCommand
			cmd.Connection = sess
			'CommandType は既定値の text を使用する
			cmd.CommandText = sql
			' Nothing is sent as an empty string, which no table name matches.
			cmd.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))

			If _transaction Then
				cmd.Transaction = Me.tran
			End If
			' When no table has that name, ExecuteScalar returns Nothing, which gives an
			' empty string.
			Dim result As String = Convert.ToString(cmd.ExecuteScalar())
			' Case is ignored in the comparison; any type other than VIEW, or no row at all,
			' returns False.
			Return result.Equals(TYPE_VIEW, StringComparison.CurrentCultureIgnoreCase)
		End Using

	End Function


	'***********************************************************************************************
	'概要：カラム目の設定サイズを取得する
	'***********************************************************************************************

	Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes

		sizes.Clear()

		Using cmd As New SqlCeCommand
			cmd.Connection = sess

			' Trimming and turning tabs into spaces tidies the literal's indentation; the line
			' breaks inside the text stay.
			cmd.CommandText = <SQL>
														SELECT
														 COLUMN_NAME, CHARACTER_MAXIMUM_LENGTH
														FROM
															INFORMATION_SCHEMA.COLUMNS
														WHERE
															TABLE_NAME=@tableName
															AND (DATA_TYPE='char' OR DATA_TYPE='nchar' OR DATA_TYPE='varchar' OR DATA_TYPE='nvarchar')
														</SQL>.Value.Trim().Replace(ControlChars.Tab, " "c)
			' Only the four char and varchar types are listed, so ntext and other columns get no
			' entry.
			cmd.Parameters.AddWithValue("@tableName", If(tableName, String.Empty))

			If _transaction Then
				cmd.Transaction = Me.tran
			End If

			Using dr As SqlCeDataReader = cmd.ExecuteReader
				Do While dr.Read
					Dim columnName As String = dr.GetString(0)
					' The maximum length is read as an Int32 and stored as text, e.g.
					' nvarchar(100) adds the column name with value 100.
					Dim cfgField As Integer = dr.GetInt32(1)
					' Dictionary.Add throws ArgumentException if a column name comes back twice.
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
		' Only the first Dispose disconnects; disposedValue blocks later ones.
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
		' Dispose has already disconnected, so no finalizer pass is needed.
		GC.SuppressFinalize(Me)
	End Sub
#End Region

End Class
