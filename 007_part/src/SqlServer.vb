' Wraps a SQL Server connection behind the IDatabase contract for running SQL text, reading
' results into DataTables and reading schema details. The expected order is: set ConnectionString,
' call Connect, optionally set Transaction to True, run Execute or Read calls, then set
' Transaction to False to commit or call RollBack, and finally call Disconnect or Dispose. Every
' command is built on the shared sess connection. The shared trans transaction is attached only
' while the _transaction flag is set. Disconnect rolls back any transaction still pending, so work
' that was never committed is lost when the connection closes.
Imports System.Text
Imports System.Data.SqlClient

Public Class SqlServer
    Implements IDatabase
    Implements IDisposable

#Region "メンバー変数"
    ''' <summary>日付データ所囲い文字</summary>
    Private Const DATETIME_ENCLOSURE As String = "'"

    ''' <summary>データベース接続オブジェクト</summary>
    Private sess As SqlConnection = Nothing
    ''' <summary>データベーストランザクションオブジェクト</summary>
    Private trans As SqlTransaction = Nothing

    ''' <summary>
    ''' Read only by Connect, so changing it while connected has no effect until the next Connect.
    ''' </summary>
    Private _connectionString As String = String.Empty
    ''' <summary>
    ''' True while trans holds an uncommitted transaction; every command-building method checks this
    ''' flag before attaching trans.
    ''' </summary>
    Private _transaction As Boolean = False
    ''' <summary>
    ''' Copied onto commands in Execute and Read only; the schema methods leave the SqlCommand
    ''' default in place, and 0 means no time limit under SqlClient.
    ''' </summary>
    Private _commandTimeout As Integer = 0
#End Region

#Region "プロパティ"
    ''' <summary>データベース接続文字列</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectionString As String Implements IDatabase.ConnectionString
        Set(value As String)
            _connectionString = value
        End Set
        Get
            Return _connectionString
        End Get
    End Property

    ''' <summary>データベース内日付データ所囲い文字 取得</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DateTimeEnclosure As String Implements IDatabase.DateTimeEnclosure
        Get
            Return DATETIME_ENCLOSURE
        End Get
    End Property

    ''' <summary>SQL実行タイムアウト 設定・取得</summary>
    ''' <value>実行タイムアウト秒数</value>
    ''' <returns>処理タイムアウト秒数</returns>
    ''' <remarks></remarks>
    Public Property CommandTimeout As Integer Implements IDatabase.CommandTimeout
        Set(value As Integer)
            _commandTimeout = value
        End Set
        Get
            Return _commandTimeout
        End Get
    End Property

    ''' <summary>トランザクション 設定・取得</summary>
    ''' <value>トランザクション有無</value>
    ''' <returns>トランザクション有無</returns>
    ''' <remarks></remarks>
    Public Property Transaction As Boolean Implements IDatabase.Transaction
        Set(value As Boolean)
            ' While the connection is not open, also before Connect or after Disconnect, the value
            ' is ignored and _transaction keeps its old value.
            Try
                If sess IsNot Nothing AndAlso sess.State = ConnectionState.Open Then
                    If value Then
                        ' Setting True again while a transaction is open does nothing, so the open
                        ' transaction is never replaced.
                        If Not _transaction Then
                            trans = sess.BeginTransaction()
                        End If
                    Else
                        If _transaction Then
                            ' Setting False commits. The finished transaction stays in trans, but
                            ' the cleared flag stops it from being attached again.
                            trans.Commit()
                        End If
                    End If
                    ' If BeginTransaction or Commit throws, this line is skipped and the flag
                    ' keeps its previous value.
                    _transaction = value
                End If
            Catch
                Throw
            End Try
        End Set
        Get
            Return _transaction
        End Get
    End Property

#End Region

#Region "パブリックメソッド"
    ''' <summary>データベース型 取得</summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DBType As Database.DataTypeKind Implements IDatabase.DBType
        Get
            Return Database.DataTypeKind.SqlServer
        End Get
    End Property

    ''' <summary>データベース接続</summary>
    ''' <remarks></remarks>
    Public Sub Connect() Implements IDatabase.Connect
        ' Each call builds a new connection and replaces sess, so Connect must come before any
        ' other database call.
        sess = New SqlConnection()
        sess.ConnectionString = _connectionString
        sess.Open()
    End Sub

    ''' <summary>データベース切断</summary>
    ''' <remarks></remarks>
    Public Sub Disconnect() Implements IDatabase.Disconnect
        If Not sess Is Nothing Then
            ' A broken or already closed connection skips rollback and Close and is only disposed.
            Select Case sess.State
                Case ConnectionState.Broken,
                                         ConnectionState.Closed
                Case Else
                    If _transaction Then
                        ' A pending transaction is rolled back before closing, so uncommitted work
                        ' is discarded.
                        trans.Rollback()
                    End If
                    sess.Close()
            End Select
            sess.Dispose()
            sess = Nothing
            ' Cleared so that a later Connect starts without a transaction.
            _transaction = False
        End If
    End Sub

    ''' <summary>文字エスケープ</summary>
    ''' <param name="word">処理文字列</param>
    ''' <returns>エスケープ文字列</returns>
    ''' <remarks></remarks>
    Public Function Escape(word As String) As String Implements IDatabase.Escape
        If word Is Nothing Then
            Return String.Empty
        End If
        ' Doubles single quotes for use inside a quoted SQL literal: O'Neil becomes O''Neil.
        ' Nothing becomes an empty string.
        Return word.Replace("'", "''")
    End Function

    ''' <summary>SQL実行(INSERT,UPDATE,DELETE/非返戻)</summary>
    ''' <param name="sql">SQL命令分</param>
    ''' <returns>更新件数</returns>
    ''' <remarks></remarks>
    Public Function Execute(sql As String) As Integer Implements IDatabase.Execute
        Using command As New SqlCommand()
            With command
                ' Runs on the shared connection opened by Connect.
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                ' SqlClient rejects a command on a connection with a pending local transaction
                ' unless that transaction is attached, hence the check before every command.
                If _transaction Then
                    .Transaction = trans
                End If
                .CommandTimeout = _commandTimeout

                ' Returns the number of affected rows; ExecuteNonQuery gives -1 for statements
                ' that are not INSERT, UPDATE or DELETE.
                Return .ExecuteNonQuery()
            End With
        End Using
    End Function

    ''' <summary>SQL実行(INSERT,UPDATE,DELETE/非返戻)</summary>
    ''' <param name="sql">SQL命令文</param>
    ''' <param name="params">SQLパラメータ</param>
    ''' <returns>更新件数</returns>
    ''' <remarks></remarks>
    Public Function Execute(sql As String, params() As Database.Parameter) As Integer Implements IDatabase.Execute
        Using command As New SqlCommand()
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then
                    .Transaction = trans
                End If
                .CommandTimeout = _commandTimeout

                'パラメータセット
                If IsArray(params) Then
                    If 0 < params.Length Then
                        ' Declared outside the loop, so a parameter kind that is not listed below
                        ' keeps the previous parameter's type, or Bit for the first one.
                        Dim [type] As SqlDbType = SqlDbType.Bit

                        For Each p As Database.Parameter In params
                            ' パラメータ型設定
                            Select Case p.Type
                                Case Database.ParameterTypeKind.Tinyint
                                    [type] = SqlDbType.TinyInt
                                Case Database.ParameterTypeKind.Smallint
                                    [type] = SqlDbType.SmallInt
                                Case Database.ParameterTypeKind.Int
                                    [type] = SqlDbType.Int
                                Case Database.ParameterTypeKind.Bigint
                                    [type] = SqlDbType.BigInt
                                Case Database.ParameterTypeKind.Numeric
                                    [type] = SqlDbType.Decimal
                                Case Database.ParameterTypeKind.Money
                                    [type] = SqlDbType.Money
                                Case Database.ParameterTypeKind.Float
                                    [type] = SqlDbType.Float
                                Case Database.ParameterTypeKind.Real
                                    [type] = SqlDbType.Real
                                Case Database.ParameterTypeKind.Datetime
                                    [type] = SqlDbType.DateTime
                                Case Database.ParameterTypeKind.NChar
                                    [type] = SqlDbType.NChar
                                Case Database.ParameterTypeKind.NVarchar
                                    [type] = SqlDbType.NVarChar
                                Case Database.ParameterTypeKind.NText
                                    [type] = SqlDbType.NText
                                Case Database.ParameterTypeKind.Uniqueidentifier
                                    [type] = SqlDbType.UniqueIdentifier
                            End Select
                            ' p.Name must match a placeholder in the SQL text, such as @id. The
                            ' value is passed unchanged, and Nothing stays Nothing rather than
                            ' becoming DBNull.
                            .Parameters.Add(p.Name, [type]).Value = p.Value
                        Next
                    End If
                End If

                ' 実行
                Return .ExecuteNonQuery
            End With
        End Using
    End Function

    ''' <summary>データベース読込み</summary>
    ''' <param name="sql">SQL命令文</param>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks></remarks>
    Public Function Read(sql As String) As DataTable Implements IDatabase.Read
        ' When the query returns no rows, the result is a table with its columns and zero rows.
        Dim dt As New DataTable()

        Using cmd As New SqlCommand()
            cmd.Connection = sess
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            If _transaction Then
                cmd.Transaction = trans
            End If
            cmd.CommandTimeout = _commandTimeout

            Using adapter As New SqlDataAdapter(cmd)
                ' The adapter copies every returned row into dt before the command is disposed, so
                ' the result does not depend on the reader staying open.
                adapter.Fill(dt)
                Return dt
            End Using
        End Using
    End Function

    ''' <summary>データベース読込み</summary>
    ''' <param name="sql">SQL命令文</param>
    ''' <param name="params">パラメータ</param>
    ''' <returns>取得データテーブル</returns>
    ''' <remarks></remarks>
    Public Function Read(sql As String, params() As Database.Parameter) As DataTable Implements IDatabase.Read
        ' Same as the plain Read except that typed parameters are added first, using the same type
        ' mapping as the parameterised Execute.
        Dim dt As New DataTable()

        Using cmd As New SqlCommand()
            cmd.Connection = sess
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            If _transaction Then
                cmd.Transaction = trans
            End If
            cmd.CommandTimeout = _commandTimeout

            ' パラメータセット
            If IsArray(params) Then
                If 0 < params.Length Then
                    ' Kinds that are not listed keep the last mapped type, or Bit for the first
                    ' parameter.
                    Dim [type] As SqlDbType = SqlDbType.Bit

                    For Each p As Database.Parameter In params
                        ' パラメータ型設定
                        Select Case p.Type
                            Case Database.ParameterTypeKind.Tinyint
                                [type] = SqlDbType.TinyInt
                            Case Database.ParameterTypeKind.Smallint
                                [type] = SqlDbType.SmallInt
                            Case Database.ParameterTypeKind.Int
                                [type] = SqlDbType.Int
                            Case Database.ParameterTypeKind.Bigint
                                [type] = SqlDbType.BigInt
                            Case Database.ParameterTypeKind.Numeric
                                [type] = SqlDbType.Decimal
                            Case Database.ParameterTypeKind.Money
                                [type] = SqlDbType.Money
                            Case Database.ParameterTypeKind.Float
                                [type] = SqlDbType.Float
                            Case Database.ParameterTypeKind.Real
                                [type] = SqlDbType.Real
                            Case Database.ParameterTypeKind.Datetime
                                [type] = SqlDbType.DateTime
                            Case Database.ParameterTypeKind.NChar
                                [type] = SqlDbType.NChar
                            Case Database.ParameterTypeKind.NVarchar
                                [type] = SqlDbType.NVarChar
                            Case Database.ParameterTypeKind.NText
                                [type] = SqlDbType.NText
                            Case Database.ParameterTypeKind.Uniqueidentifier
                                [type] = SqlDbType.UniqueIdentifier
                        End Select
                        cmd.Parameters.Add(p.Name, [type]).Value = p.Value
                    Next
                End If
            End If

            ' When several result sets are returned, Fill loads only the first into dt.
            Using adapter As New SqlDataAdapter(cmd)
                adapter.Fill(dt)
                Return dt
            End Using
        End Using
    End Function

    ''' <summary>
    ''' ロールバック 例外はThrowとする
    ''' </summary>
    Public Sub RollBack() Implements IDatabase.RollBack
        ' Does nothing when no transaction is pending.
        Try
            If _transaction Then
                trans.Rollback()
            End If
        Catch
            Throw
        Finally
            ' Runs even when Rollback throws, so later commands stop attaching trans either way.
            _transaction = False
        End Try
    End Sub

    ''' <summary>テーブル情報取得</summary>
    ''' <param name="tableNames">データ加工済みテーブル情報</param>
    ''' <remarks></remarks>
    Public Sub GetTables(ByRef tableNames As List(Of String)) Implements IDatabase.GetTables
        ' The list must not be Nothing. It is emptied first, so the caller receives only current
        ' names.
        tableNames.Clear()
        ' The restriction slots are catalog, schema, table name and table type. BASE TABLE
        ' excludes views, and names are returned without a schema prefix.
        Using dt As DataTable = sess.GetSchema("Tables", New String() {Nothing, Nothing, Nothing, "BASE TABLE"})
            For Each row As DataRow In dt.Rows
                tableNames.Add(row("TABLE_NAME").ToString)
            Next
        End Using
        ' Sorted with the default string comparer, so callers get the same order on every call.
        tableNames.Sort()
    End Sub

    ''' <summary>テーブル情報取得</summary>
    ''' <param name="tableNames">データ加工済みテーブル情報</param>
    ''' <remarks></remarks>
    Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys
        tableNames.Clear()
        ' No type restriction is given, so both base tables and views are returned.
        Using dt As DataTable = sess.GetSchema("Tables", New String() {Nothing, Nothing, Nothing, Nothing})
            For Each row As DataRow In dt.Rows
                tableNames.Add(row("TABLE_NAME").ToString)
            Next
        End Using

        tableNames.Sort()
    End Sub

    ''' <summary>テーブルフィールド情報取得</summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <param name="columnNames">データ加工済みテーブル</param>
    ''' <remarks>戻り行数 0行 該当なし</remarks>
    Public Sub GetColumns(tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns
        columnNames.Clear()
        ' A null or empty table name leaves the list empty, which the remarks treat as "not
        ' found".
        If Not String.IsNullOrEmpty(tableName) Then
            ' 存在テーブル名の場合処理
            Dim tables As New List(Of String)
            GetTables(tables)

            ' The third restriction slot is the table name. An unknown name yields no rows, so the
            ' list stays empty.
            Using dt As DataTable = sess.GetSchema("Columns", New String() {Nothing, Nothing, tableName, Nothing})
                For Each row As DataRow In dt.Rows
                    columnNames.Add(row("COLUMN_NAME").ToString)
                Next
            End Using
        End If
    End Sub

    ''' <summary>対象テーブルフィールドデータ型取得</summary>
    ''' <param name="tableName">確認テーブル名</param>
    ''' <param name="columnName">確認テーブルフィールド名</param>
    ''' <returns>データ型</returns>
    ''' <remarks></remarks>
    Public Function GetColumnType(tableName As String, columnName As String) As Type Implements IDatabase.GetColumnType
        ' The name goes inside square brackets after escaping, so a]b becomes [a]]b]. The XML
        ' literal is trimmed and its tabs are turned into spaces.
        Dim sql As String = <SQL>
			SELECT
				*
			FROM [<%= EscapeIdentifier(tableName) %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " ")

        Using cmd As New SqlCommand()
            cmd.Connection = sess
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            If _transaction Then
                cmd.Transaction = trans
            End If

            ' SchemaOnly returns column metadata without running the query for rows, so large
            ' tables cost the same as small ones.
            Using reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                Try
                    Using schemaTable As DataTable = reader.GetSchemaTable()
                        For Each row As DataRow In schemaTable.Rows
                            ' The comparison ignores case, so "ID" matches a column named id. The
                            ' first match wins.
                            If String.Compare(row("ColumnName").ToString, columnName, True) = 0 Then
                                Return CType(row("DataType"), System.Type)
                            End If
                        Next
                    End Using
                Catch
                    Throw
                Finally
                    reader.Close()
                End Try
            End Using
        End Using
        ' Reached when no column matches, so callers cannot tell an unknown column from a real
        ' String column.
        Return GetType(String)
    End Function

    ''' <summary>接続文字列生成</summary>
    ''' <param name="values">生成文字列要素</param>
    ''' <returns>生成接続文字列</returns>
    ''' <remarks></remarks>
    Public Function MakeConnectionString(ParamArray values() As String) As String Implements IDatabase.MakeConnectionString
        ' Reads values(0) to values(3) as server, database, user and password. Fewer than four
        ' values throws IndexOutOfRangeException, and extra values are ignored. Pooling=False
        ' makes each Connect open its own physical connection.
        Dim builder As New StringBuilder()
        builder.AppendFormat("Data Source={0}; Initial Catalog={1}; User ID={2}; PWD={3}; Persist Security Info=False; Integrated Security=false; Pooling=False;",
                             values(0), values(1), values(2), values(3))
        Return builder.ToString()
    End Function

    ''' <summary>テーブルキーフィールド一覧取得</summary>
    ''' <param name="tableName">対象テーブル名</param>
    ''' <param name="columnNames">取得データ情報</param>
    ''' <remarks></remarks>
    Public Sub GetPrimaryKeys(tableName As String, ByRef columnNames As List(Of TableKeyInfo)) Implements IDatabase.GetPrimaryKeys
        ' Same bracketed SELECT * as GetColumnType, used here only for its key metadata.
        Dim sql As String = <SQL>
			SELECT
				*
			FROM [<%= EscapeIdentifier(tableName) %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " ")

        Using cmd As New SqlCommand()
            cmd.Connection = sess
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            If _transaction Then
                cmd.Transaction = trans
            End If

            ' KeyInfo makes the provider fill IsKey and IsAutoIncrement in the schema table. The
            ' query really runs, unlike SchemaOnly.
            Using reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.KeyInfo)
                Try
                    Using schemaTable As DataTable = reader.GetSchemaTable()
                        For Each row As DataRow In schemaTable.Rows
                            ' Key columns are appended to whatever the list already holds, because
                            ' the list is not cleared here.
                            If CBool(row("IsKey")) Then
                                Dim tki As New TableKeyInfo()
                                tki.ColumnName = row("ColumnName").ToString
                                tki.DataType = CType(row("DataType"), System.Type)
                                tki.IsAutoIncrement = CBool(row("IsAutoIncrement"))
                                columnNames.Add(tki)
                            End If
                        Next
                    End Using
                    ' Cancelling before the reader closes keeps Close from reading through the
                    ' remaining rows of the table.
                    cmd.Cancel()
                Catch
                    Throw
                Finally
                    reader.Close()
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>引数テーブルがビューであるか</summary>
    ''' <param name="tableName">確認テーブル</param>
    ''' <returns>true:ビュー, false:テーブル</returns>
    ''' <remarks></remarks>
    Public Function IsView(tableName As String) As Boolean Implements IDatabase.IsView
        Dim tables As New List(Of String)
        GetTables(tables)
        ' Only base tables are checked, so any name not among them, known or not, returns True.
        If tables.Contains(tableName) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>文字フィールド値サイズ取得</summary>
    ''' <param name="tableName">取得対象テーブル名</param>
    ''' <param name="sizes">サイズ格納ディクショナリ</param>
    ''' <remarks></remarks>
    Public Sub GetFieldSizes(tableName As String, ByRef sizes As Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes
        ' Emptied first so that stale sizes from an earlier table do not remain.
        sizes.Clear()
        Dim sql As String = <SQL>
			SELECT
				*
			FROM [<%= EscapeIdentifier(tableName) %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " ")

        Using cmd As New SqlCommand()
            cmd.Connection = sess
            cmd.CommandType = CommandType.Text
            cmd.CommandText = sql
            If _transaction Then
                cmd.Transaction = trans
            End If

            Using reader As SqlDataReader = cmd.ExecuteReader(CommandBehavior.SchemaOnly)
                Try
                    Using schema As DataTable = reader.GetSchemaTable()
                        For Each row As DataRow In schema.Rows
                            ' Only columns mapped to String are kept. For example, an nvarchar(50)
                            ' column is stored as "50" under its column name.
                            If CType(row("DataType"), System.Type) = GetType(String) Then
                                ' Add throws ArgumentException if the result has two columns with
                                ' the same name.
                                sizes.Add(row("ColumnName").ToString, row("ColumnSize").ToString)
                            End If
                        Next
                    End Using
                Catch
                    Throw
                Finally
                    reader.Close()
                End Try
            End Using
        End Using
    End Sub

#End Region

#Region "プライベートメソッド"
    ''' <summary>角括弧で囲む識別子のエスケープ</summary>
    ''' <param name="name">識別子</param>
    ''' <returns>エスケープ済み識別子</returns>
    Private Shared Function EscapeIdentifier(name As String) As String
        If name Is Nothing Then
            Return String.Empty
        End If
        ' Doubles the closing bracket so the name cannot end a [ ] delimited identifier early.
        ' Nothing becomes an empty string, which produces [].
        Return name.Replace("]", "]]")
    End Function
#End Region

#Region "End処理"

#Region " IDisposable Support "
    Private disposedValue As Boolean ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disconnect runs only on an explicit Dispose, and only the first time, because
                ' disposedValue blocks repeats.
                Disconnect()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' The class has no finalizer of its own, so this only skips any finalizer that a derived
        ' class might add.
        GC.SuppressFinalize(Me)
    End Sub
#End Region
#End Region
End Class
