' Implements IDatabase over OLE DB for Access files. One OleDbConnection, opened by Connect,
' serves every query, schema lookup and transaction until Disconnect. Execute and Read build a
' text command on each call, attach the open transaction while the Transaction flag is set, and
' bind Database.Parameter entries as positional OLE DB parameters. Schema helpers read either
' provider schema tables (tables, views, columns) or the metadata of a SELECT * against a
' bracketed table name. Setting the Transaction property starts or commits a transaction, RollBack
' abandons it, and Disconnect rolls back one still open.
Imports System
Imports System.Collections.Generic
Imports System.Data
Imports System.Data.OleDb
Imports System.Text

Public Class Access
    Implements IDatabase, IDisposable

    '------------------------------------------------------
    '日付型を文字列で表現する場合に付与する文字列
    Private Const DATETIME_ENCLOSURE As String = "#"

    ''' <summary>
    ''' Created by Connect, and disposed and cleared by Disconnect. Every command in this class runs
    ''' on it, so calls made before Connect throw.
    ''' </summary>
    Private sess As OleDbConnection = Nothing
    ''' <summary>
    ''' Set when the Transaction property turns True. Commands attach it only while _transaction is
    ''' True, so a committed or rolled-back object is not handed to later commands.
    ''' </summary>
    Private trans As OleDbTransaction = Nothing

    Private _connectionString As String = String.Empty
    ''' <summary>
    ''' True from a successful BeginTransaction until a commit, RollBack or Disconnect. Every
    ''' command checks it before attaching trans.
    ''' </summary>
    Private _transaction As Boolean = False
    ''' <summary>
    ''' Passed to the commands in Execute and Read, where OleDbCommand reads 0 as no time limit.
    ''' Schema queries keep the command's own default.
    ''' </summary>
    Private _commandTimeout As Integer = 0
    ''' <summary>
    ''' Lets Dispose(Boolean) run Disconnect at most once through disposal.
    ''' </summary>
    Private disposedValue As Boolean

    ''' <summary>
    ''' データベース接続文字列を取得・設定します
    ''' </summary>
    ''' <value>データベース接続文字列</value>
    ''' <returns>データベース接続文字列</returns>
    Public Property ConnectionString() As String Implements IDatabase.ConnectionString
        Get
            Return _connectionString
        End Get
        Set(ByVal value As String)
            _connectionString = value
        End Set
    End Property

    ''' <summary>
    ''' Access SQL writes date literals between a pair of these characters, and callers building
    ''' such literals read it here.
    ''' </summary>
    ReadOnly Property DateTimeEnclosure As String Implements IDatabase.DateTimeEnclosure
        Get
            Return Access.DATETIME_ENCLOSURE
        End Get
    End Property

    Public Property CommandTimeout As Integer Implements IDatabase.CommandTimeout
        Get
            Return _commandTimeout
        End Get
        Set(ByVal value As Integer)
            'Nothing to do
        End Set
    End Property

    Public Property Transaction As Boolean Implements IDatabase.Transaction
        Get
            Return _transaction
        End Get
        Set(ByVal value As Boolean)
            ' Nothing happens unless the connection is open, also before Connect or after
            ' Disconnect, and _transaction keeps its old value in that case. Setting True twice
            ' starts only one transaction, and setting False commits it.
            Try
                If sess IsNot Nothing AndAlso sess.State = ConnectionState.Open Then
                    If value = True Then
                        If _transaction = False Then
                            trans = sess.BeginTransaction()
                        End If
                    Else
                        If _transaction = True Then
                            trans.Commit()
                        End If
                    End If

                    ' The flag is recorded only after BeginTransaction or Commit succeeds. If
                    ' either throws, the flag keeps its old value.
                    _transaction = value
                End If
            Catch
                Throw
            End Try
        End Set
    End Property

    ReadOnly Property DBType As Database.DataTypeKind Implements IDatabase.DBType
        Get
            Return Database.DataTypeKind.Access
        End Get
    End Property

    ''' <summary>
    ''' データベースに接続します
    ''' </summary>
    Public Sub Connect() Implements IDatabase.Connect
        ' Builds a fresh connection on every call from the current ConnectionString, so that
        ' string must already be set, for example from MakeConnectionString. Open throws if the
        ' file or provider can't be reached.
        sess = New OleDbConnection
        sess.ConnectionString = _connectionString
        sess.Open()
    End Sub

    ''' <summary>
    ''' データベースとの接続を切断します
    ''' </summary>
    Public Sub Disconnect() Implements IDatabase.Disconnect
        If sess Is Nothing Then Exit Sub
        Select Case sess.State
            ' A broken or closed connection has no usable transaction, so it goes straight to
            ' disposal without rollback or Close.
            Case ConnectionState.Broken, ConnectionState.Closed
            Case Else
                If _transaction = True Then
                    ' An uncommitted transaction is discarded here. To keep the work, set
                    ' Transaction to False before disconnecting.
                    Me.trans.Rollback()
                End If
                sess.Close()
        End Select
        ' Reached in every connection state, so after Disconnect the object can take another
        ' Connect. A second Disconnect returns at the Nothing check.
        _transaction = False
        sess.Dispose()
        sess = Nothing
    End Sub
    ''' <summary>
    ''' SQLリテラルをエスケープします
    ''' </summary>
    ''' <param name="word">対象文字列</param>
    ''' <returns>SQLリテラル変換後の文字列</returns>
    Public Function Escape(ByVal word As String) As String Implements IDatabase.Escape
        ' Nothing becomes an empty string. Otherwise each single quote is doubled for use inside a
        ' '...' literal, e.g. it's becomes it''s, and all other characters pass through unchanged.
        If word Is Nothing Then
            Return String.Empty
        Else
            Return word.Replace("'", "''")
        End If
    End Function

    ''' <summary>
    ''' クエリを実行します
    '''     データ更新系SQL文の場合はこのメソッドを使います
    '''     (INSERT/UPDATE/DELETE)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>影響を与えたレコード数</returns>
    Public Function Execute(ByVal sql As String) As Integer Implements IDatabase.Execute
        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = sql
            ' A command run on a connection with a pending transaction must carry that
            ' transaction, so trans is attached whenever the flag is set.
            If _transaction Then command.Transaction = trans
            command.CommandTimeout = _commandTimeout

            ' Returns the number of rows affected. OLE DB reports -1 for statements that are not
            ' INSERT, UPDATE or DELETE.
            Return command.ExecuteNonQuery

        End Using

    End Function

    ''' <summary>
    ''' パラメータ付きクエリを実行します
    '''     データ更新系SQL文の場合はこのメソッドを使います
    '''     (INSERT/UPDATE/DELETE)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <param name="params">パラメータ情報</param>
    ''' <returns>影響を与えたレコード数</returns>
    Public Function Execute(ByVal sql As String, _
                            ByVal params() As Database.Parameter) As Integer Implements IDatabase.Execute

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = sql
            If _transaction Then command.Transaction = trans
            command.CommandTimeout = _commandTimeout

            ' IsArray is False for Nothing, so a missing or empty array runs the SQL with no
            ' parameters bound.
            If IsArray(params) AndAlso 0 < params.Length Then

                ' OLE DB binds parameters by position rather than by name, matching ? placeholders
                ' in order, so params must follow placeholder order.
                Dim type As System.Data.OleDb.OleDbType = OleDbType.VarWChar
                For Each param As Database.Parameter In params
                    Select Case param.Type
                        Case Database.ParameterTypeKind.Tinyint
                            type = OleDbType.TinyInt
                        Case Database.ParameterTypeKind.Smallint
                            type = OleDbType.SmallInt
                        Case Database.ParameterTypeKind.Int
                            type = OleDbType.Integer
                        Case Database.ParameterTypeKind.Bigint
                            type = OleDbType.BigInt
                        Case Database.ParameterTypeKind.Numeric
                            type = OleDbType.Decimal
                        Case Database.ParameterTypeKind.Money
                            type = OleDbType.Currency
                        Case Database.ParameterTypeKind.Float
                            type = OleDbType.Double
                        Case Database.ParameterTypeKind.Real
                            type = OleDbType.Single
                        Case Database.ParameterTypeKind.Datetime
                            type = OleDbType.Date
                        Case Database.ParameterTypeKind.NChar
                            type = OleDbType.WChar
                        Case Database.ParameterTypeKind.NVarchar
                            type = OleDbType.VarWChar
                        ' NText has no mapping of its own and binds as variable-length Unicode,
                        ' the same as NVarchar.
                        Case Database.ParameterTypeKind.NText
                            type = OleDbType.VarWChar
                        Case Database.ParameterTypeKind.Uniqueidentifier
                            type = OleDbType.Guid
                    End Select

                    ' The value is bound as given. DBNull from the two-argument Parameter
                    ' constructor therefore sends NULL.
                    command.Parameters.Add(param.Name, type).Value = param.Value
                Next
            End If

            Return command.ExecuteNonQuery
        End Using

    End Function

    ''' <summary>
    ''' クエリを実行し、結果をテーブル形式で取得します
    '''     データ参照系SQL文の場合はこのメソッドを使います
    '''     (SELECT)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>結果が格納されたテーブル</returns>
    Public Function Read(ByVal sql As String) As DataTable Implements IDatabase.Read
        Dim table As New DataTable

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = sql
            If _transaction Then command.Transaction = trans
            command.CommandTimeout = _commandTimeout

            ' Fill leaves the already open connection open and builds the table's columns from the
            ' result set. The table outlives the adapter and command disposed here.
            Using adapter As New OleDbDataAdapter(command)
                '取得してきたデータを table にとりこみます
                adapter.Fill(table)
                Return table

            End Using
        End Using

    End Function

    ''' <summary>
    ''' クエリを実行し、結果をテーブル形式で取得します
    '''     データ参照系SQL文の場合はこのメソッドを使います
    '''     (SELECT)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <param name="params">パラメータ情報</param>
    ''' <returns>結果が格納されたテーブル</returns>
    Public Function Read(ByVal sql As String, _
                         ByVal params() As Database.Parameter) As DataTable Implements IDatabase.Read

        Dim table As New DataTable

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = sql
            If _transaction Then command.Transaction = trans
            command.CommandTimeout = _commandTimeout

            ' Parameter binding is the same case for case as in the parameterized Execute.
            If IsArray(params) AndAlso 0 < params.Length Then

                Dim type As System.Data.OleDb.OleDbType = OleDbType.VarWChar
                For Each param As Database.Parameter In params
                    Select Case param.Type
                        Case Database.ParameterTypeKind.Tinyint
                            type = OleDbType.TinyInt
                        Case Database.ParameterTypeKind.Smallint
                            type = OleDbType.SmallInt
                        Case Database.ParameterTypeKind.Int
                            type = OleDbType.Integer
                        Case Database.ParameterTypeKind.Bigint
                            type = OleDbType.BigInt
                        Case Database.ParameterTypeKind.Numeric
                            type = OleDbType.Decimal
                        Case Database.ParameterTypeKind.Money
                            type = OleDbType.Currency
                        Case Database.ParameterTypeKind.Float
                            type = OleDbType.Double
                        Case Database.ParameterTypeKind.Real
                            type = OleDbType.Single
                        Case Database.ParameterTypeKind.Datetime
                            type = OleDbType.Date
                        Case Database.ParameterTypeKind.NChar
                            type = OleDbType.WChar
                        Case Database.ParameterTypeKind.NVarchar
                            type = OleDbType.VarWChar
                        Case Database.ParameterTypeKind.NText
                            type = OleDbType.VarWChar
                        Case Database.ParameterTypeKind.Uniqueidentifier
                            type = OleDbType.Guid
                    End Select

                    command.Parameters.Add(param.Name, type).Value = param.Value
                Next
            End If

            Using adapter As New OleDbDataAdapter(command)
                '取得してきたデータを table にとりこみます
                adapter.Fill(table)
                Return table

            End Using
        End Using

    End Function

    ''' <summary>
    ''' ロールバックを実行します
    ''' </summary>
    Public Sub RollBack() Implements IDatabase.RollBack
        Try
            ' With no active transaction, this only clears the flag.
            If _transaction Then trans.Rollback()
        Catch
            Throw
        Finally
            ' Cleared even if Rollback throws, so later commands stop attaching trans.
            _transaction = False
        End Try
    End Sub

    ''' <summary>
    ''' データベース中のテーブル名一覧を取得します
    ''' </summary>
    ''' <param name="tableNames">テーブル名の一覧</param>
    Public Sub GetTables(ByRef tableNames As List(Of String)) Implements IDatabase.GetTables
        ' Emptied first, so the caller's list is replaced rather than extended.
        tableNames.Clear()

        ' The four restriction values are catalog, schema, table name and table type. Only the
        ' type is fixed, to TABLE.
        Using table As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, _
                                                            New Object() {Nothing, Nothing, Nothing, "TABLE"})
            For Each row As DataRow In table.Rows
                'Access の場合テーブルおよびクエリの一覧が VIEW という仮想テーブルとして取得されます
                'TABLE_NAME でテーブル名を取得できますが、TABLE_TYPE = "TABLE" と "VIEW" と
                '２つ取得でてしまいます
                'そのとき VIEW のみ取得したい場合は取得した OleDbSchemaGuid.Tables Table の行の
                'TABLE_TYPE 列がどうなっているか調べる必要がある
                '実際のクエリのほかに ~sq_ から始まる名前で取得されるケースがある。
                If String.Compare(row("TABLE_TYPE").ToString, "TABLE", True) = 0 Then
                    tableNames.Add(row("TABLE_NAME").ToString)
                End If
            Next
        End Using

        ' Sorted with the default string comparer, so callers get an alphabetical list.
        tableNames.Sort()
    End Sub

    ''' <summary>
    ''' Access にて テーブルおよびビュー名一覧を取得します
    ''' </summary>
    ''' <param name="tableNames">テーブル名およびビュー名の一覧</param>
    Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys
        tableNames.Clear()

        'Access の場合テーブルの一覧を取得
        GetTables(tableNames)

        ' An empty restriction array returns every view. View names are appended after the sorted
        ' tables, and the combined list is sorted again.
        Using table As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Views, _
                                                            New Object() {})
            For Each row As DataRow In table.Rows
                tableNames.Add(row("TABLE_NAME").ToString)
            Next
        End Using

        tableNames.Sort()
    End Sub

    ''' <summary>
    ''' 指定テーブルまたはビューの列名一覧を取得します
    ''' </summary>
    ''' <param name="tableName">対象のテーブル名またはビュー名</param>
    ''' <param name="columnNames">テーブルまたはビューの列名一覧</param>
    Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns
        columnNames.Clear()

        ' A Nothing or empty table name leaves the list empty without touching the connection.
        If Not String.IsNullOrEmpty(tableName) Then
            ' The third restriction value filters columns by table name, so an unknown name yields
            ' an empty list.
            Using table As DataTable = sess.GetOleDbSchemaTable(OleDbSchemaGuid.Columns, _
                                                                New Object() {Nothing, Nothing, tableName, Nothing})
                For Each row As DataRow In table.Rows
                    columnNames.Add(row("COLUMN_NAME").ToString)
                Next
            End Using

            ' Sorted alphabetically, not in the table's column order.
            columnNames.Sort()
        End If
    End Sub

    Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type Implements IDatabase.GetColumnType

        ' Builds SELECT * FROM [name] with every ] doubled so the name stays one bracketed
        ' identifier, e.g. a]b becomes [a]]b]. Nothing gives []. Tabs from the XML literal become
        ' spaces.
        Dim schemaSql = _
                <SQL>
			SELECT
				*
			FROM [<%= If(tableName, String.Empty).Replace("]", "]]") %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " "c)

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = schemaSql
            If _transaction Then command.Transaction = trans

            ' SchemaOnly returns column metadata without fetching rows.
            Using reader As OleDbDataReader = command.ExecuteReader(CommandBehavior.SchemaOnly)

                Using table As DataTable = reader.GetSchemaTable()
                    Try
                        For Each row As DataRow In table.Rows
                            ' The column match ignores case. The first match returns its .NET
                            ' type, and the Finally closes the reader on that early return as
                            ' well.
                            If String.Compare(row("ColumnName").ToString, columnName, True) = 0 Then
                                Return CType(row("DataType"), Type)
                            End If
                        Next
                    Catch
                        Throw
                    Finally
                        reader.Close()
                    End Try
                End Using
            End Using
        End Using

        ' A column name not found in the table falls back to String.
        Return GetType(String)
    End Function

    ''' <summary>
    ''' 接続文字列を作成します
    ''' </summary>
    ''' <param name="values">接続に必要な情報</param>
    ''' <returns>接続文字列を格納している文字列</returns>
    Public Function MakeConnectionString(ByVal ParamArray values() As String) As String Implements IDatabase.MakeConnectionString
        Dim builder As New StringBuilder

        ' Only values(0) is used, as the data source path. Further values are ignored, and a call
        ' with no values throws. E.g. C:\data\a.accdb gives the fixed provider clause followed by
        ' Data Source=C:\data\a.accdb;.
        builder.AppendFormat("Provider=Microsoft.ACE.OLEDB.12.0;Data Source={0};", values(0))

        Return builder.ToString
    End Function

    Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo)) Implements IDatabase.GetPrimaryKeys
        columnNames.Clear()

        Dim schemaSql = _
           <SQL>
			SELECT
				*
			FROM [<%= If(tableName, String.Empty).Replace("]", "]]") %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " "c)

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = schemaSql
            If _transaction Then command.Transaction = trans

            ' KeyInfo makes the reader fill IsKey and IsAutoIncrement. Each key column adds one
            ' TableKeyInfo, in the reader's column order.
            Using reader As OleDbDataReader = command.ExecuteReader(CommandBehavior.KeyInfo)

                Using table As DataTable = reader.GetSchemaTable()
                    Try
                        For Each row As DataRow In table.Rows
                            If CBool(row("IsKey")) Then
                                Dim keyinfo As New TableKeyInfo
                                keyinfo.ColumnName = row("ColumnName").ToString
                                keyinfo.DataType = CType(row("DataType"), Type)
                                keyinfo.IsAutoIncrement = CBool(row("IsAutoIncrement"))
                                columnNames.Add(keyinfo)
                            End If
                        Next
                    Catch
                        Throw
                    Finally
                        reader.Close()
                    End Try
                End Using
            End Using
        End Using
    End Sub

    ' ビューなのか？
    Public Function IsView(tableName As String) As Boolean Implements IDatabase.IsView
        Dim tables As New List(Of String)()
        GetTables(tables)

        ' Any name missing from the GetTables list counts as a view, including a name that matches
        ' no object at all.
        If tables.Contains(tableName) Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' 指定テーブルまたはビューの文字列の列の長さを取得します
    ''' </summary>
    ''' <param name="tableName">対象のテーブル名またはビュー名</param>
    ''' <param name="sizes">テーブル列名とその長さの一覧</param>
    Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As System.Collections.Generic.Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes
        ' Emptied first, so the dictionary holds only this table's sizes.
        sizes.Clear()

        Dim schemaSql = _
            <SQL>
			SELECT
				*
			FROM [<%= If(tableName, String.Empty).Replace("]", "]]") %>]
		 </SQL>.Value.Trim.Replace(ControlChars.Tab, " "c)

        Using command As New OleDbCommand
            command.Connection = sess
            command.CommandType = CommandType.Text
            command.CommandText = schemaSql
            If _transaction Then command.Transaction = trans

            Using reader As OleDbDataReader = command.ExecuteReader(CommandBehavior.SchemaOnly)

                Using table As DataTable = reader.GetSchemaTable()
                    Try
                        For Each row As DataRow In table.Rows
                            ' Records only columns whose .NET type is String, keyed by column
                            ' name, with ColumnSize stored as text. Columns of other types are
                            ' skipped.
                            If DirectCast(row("DataType"), Type) Is GetType(String) Then
                                sizes.Add(row("ColumnName").ToString, row("ColumnSize").ToString)
                            End If
                        Next
                    Catch
                        Throw
                    Finally
                        reader.Close()
                    End Try
                End Using
            End Using
        End Using

    End Sub

    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Disconnect runs only for an explicit Dispose and only the first time. The flag is set
        ' either way.
        If Not Me.disposedValue Then
            If disposing Then
                Disconnect()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
