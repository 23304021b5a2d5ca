' Wraps a SQL Server Compact database behind IDatabase: Connect opens one SqlCeConnection from
' ConnectionString, and the Execute, Read and schema methods all run text commands on that shared
' session. The flags sess, trans and _transaction are the shared state. Setting Transaction to
' True begins a transaction, and every later command enlists in it until Transaction is set to
' False, which commits, or until RollBack or Disconnect rolls it back. The intended order is: set
' ConnectionString (MakeConnectionString only builds the text), Connect, optionally open a
' transaction, run commands, then Disconnect or Dispose. Shrink and AddPassword act on the
' database file through SqlCeEngine instead of the session.
Imports System.Data.SqlServerCe
Imports System.Text

''' <summary>
''' SqlCe操作クラス
''' </summary>
Public Class SqlCe
    Implements IDatabase, IDisposable

    ''#########################################################################
    ''# 定数宣言
    ''#########################################################################

    ''' <summary>
    ''' データベース設定
    ''' </summary>
    Const DATETIME_ENCLOSURE As String = "'"

    ''#########################################################################
    ''# 変数宣言
    ''#########################################################################

    ''' <summary>
    ''' セッション
    ''' </summary>
    Dim sess As SqlCeConnection = Nothing

    ''' <summary>
    ''' トランザクション
    ''' </summary>
    Dim trans As SqlCeTransaction = Nothing

    ''#########################################################################
    ''# プロパティ
    ''#########################################################################

    Private _connectionString As String = String.Empty
    ''' <summary>
    ''' 接続文字列
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ConnectionString() As String Implements IDatabase.ConnectionString
        Get
            Return _connectionString
        End Get
        Set(ByVal value As String)
            ' The value is read only when Connect, Shrink or AddPassword build a connection or
            ' engine, so changing it does not affect a session that is already open.
            _connectionString = value
        End Set
    End Property

    ''' <summary>
    ''' DateTimeデータを囲む記号
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DateTimeEnclosure() As String Implements IDatabase.DateTimeEnclosure
        Get
            ' The constant is a single quote, so a date text wrapped with it forms a quoted
            ' literal in SQL built by string joining.
            Return DATETIME_ENCLOSURE
        End Get
    End Property

    ''' <summary>
    ''' True only while trans holds a transaction begun by the setter below; commands attach trans
    ''' only when this is True, and Disconnect, RollBack and AddPassword reset it to False.
    ''' </summary>
    Private _transaction As Boolean = False
    ''' <summary>
    ''' トランザクション
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Transaction() As Boolean Implements IDatabase.Transaction
        Get
            Return _transaction
        End Get
        Set(ByVal value As Boolean)
            Try
                ' The setter does anything only while the session is open; on a closed session, or
                ' with none before Connect or after Disconnect, the flag keeps its old value and no
                ' error is raised.
                If sess IsNot Nothing AndAlso sess.State = ConnectionState.Open Then
                    ' Setting True while a transaction is already running starts nothing new, and
                    ' setting False with none running commits nothing, so repeated assignments of
                    ' the same value have no effect.
                    If value Then
                        ' 開始
                        If _transaction = False Then
                            trans = sess.BeginTransaction()
                        End If
                    Else
                        ' 終了
                        If _transaction Then
                            ' CommitMode.Immediate makes the commit write its changes to the file
                            ' before returning.
                            trans.Commit(CommitMode.Immediate)
                        End If
                    End If
                    ' The flag changes only after BeginTransaction or Commit succeeds; if either
                    ' throws, the exception is rethrown and the flag keeps its old value.
                    _transaction = value
                End If
            Catch
                Throw
            End Try
        End Set
    End Property

    ''' <summary>
    ''' データタイプ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DBType() As Database.DataTypeKind Implements IDatabase.DBType
        Get
            ' Returns the same fixed kind every time, letting code that holds only an IDatabase
            ' tell which backend it has.
            Return Database.DataTypeKind.SqlCe
        End Get
    End Property

    Private _commandTimeout As Integer = 0
    ''' <summary>
    ''' タイムアウト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CommandTimeout() As Integer Implements IDatabase.CommandTimeout
        Get
            ' The setter ignores its value, so this stays 0 and every command built below gets a
            ' CommandTimeout of 0.
            Return _commandTimeout
        End Get
        Set(ByVal value As Integer)
        End Set
    End Property

    ''' <summary>
    '''　データソース
    ''' </summary>
    ''' <remarks></remarks>
    Private _dataSource As String = String.Empty

    ''#########################################################################
    ''# GeneralPurposeメソッド
    ''#########################################################################

    ''' <summary>
    ''' 接続
    ''' </summary>
    ''' <exception cref="SqlCeException">
    ''' データベースエンジンの内部エラーです。
    ''' アプリケーションが正しいデータベースパス/ファイル名を指定しているかどうかを確認してください。
    ''' </exception>
    ''' <remarks></remarks>
    Public Sub Connect() Implements IDatabase.Connect
        ' 接続
        sess = New SqlCeConnection
        ' A new connection object is made on every call, and sess points at it even if Open then
        ' throws.
        sess.ConnectionString = _connectionString
        ' If Open fails with SqlCeException, sess stays assigned but not open, so the Transaction
        ' setter does nothing and Disconnect still disposes it.
        sess.Open()
    End Sub

    ''' <summary>
    ''' 切断
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Disconnect() Implements IDatabase.Disconnect
        ' With no session this does nothing, so calling it again after a previous Disconnect, or
        ' before any Connect, returns at once.
        If sess IsNot Nothing Then
            Dim state As ConnectionState = sess.State
            ' A Broken or Closed session skips rollback and Close and goes straight to Dispose.
            If state <> ConnectionState.Broken AndAlso state <> ConnectionState.Closed Then

                If _transaction Then
                    ' Work done since Transaction was set to True and never committed by setting
                    ' it to False is discarded here.
                    trans.Rollback()
                End If
                sess.Close()
            End If
            sess.Dispose()
            sess = Nothing
            ' The flag is cleared so that after a later Connect no command tries to attach the old
            ' transaction.
            _transaction = False
        End If
    End Sub

    ''' <summary>
    ''' 特殊文字をエスケープ
    ''' </summary>
    ''' <param name="word">エスケープ対象文字列</param>
    ''' <returns>エスケープ結果</returns>
    ''' <remarks></remarks>
    Public Function Escape(ByVal word As String) As String Implements IDatabase.Escape
        ' Nothing becomes an empty string instead of an exception.
        If word Is Nothing Then Return String.Empty
        ' Only single quotes are doubled, for example it's becomes it''s, so the result is meant
        ' to sit inside a '...' literal, as GetColumns uses it.
        Return word.Replace("'", "''") ' シングルクォート
    End Function

    ''' <summary>
    ''' SQL実行
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>影響を受ける行数</returns>
    ''' <remarks></remarks>
    Public Overloads Function Execute(ByVal sql As String) As Integer Implements IDatabase.Execute
        Dim affects As Integer
        Using command As New SqlCeCommand
            With command
                ' sess is used as it is, so Connect must have been called first.
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                ' While a transaction is running, the command must carry trans to take part in it.
                If _transaction Then .Transaction = trans
                .CommandTimeout = _commandTimeout
                ' ExecuteNonQuery returns the number of rows changed, or -1 for statements that
                ' change no rows.
                affects = .ExecuteNonQuery()
            End With
        End Using
        Return affects
    End Function

    ''' <summary>
    ''' SQL実行(パラメータ指定)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <param name="params">バインドパラメータ</param>
    ''' <returns>影響を受ける行数</returns>
    ''' <remarks></remarks>
    Public Overloads Function Execute(ByVal sql As String, ByVal params() As Database.Parameter) As Integer Implements IDatabase.Execute
        Dim affects As Integer
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                .CommandTimeout = _commandTimeout
                ' IsArray is False for Nothing, so a missing or empty params array adds no
                ' parameters and the SQL runs as plain text.
                If IsArray(params) AndAlso 0 < params.Length Then
                    ' type lives outside the loop, so a parameter whose Type matches no Case gets
                    ' Bit if it comes first, or else the previous parameter's type; for params Int
                    ' then an unmatched kind, both are sent as Int.
                    Dim type As SqlDbType = SqlDbType.Bit
                    For Each p As Database.Parameter In params
                        Select Case p.Type
                            Case Database.ParameterTypeKind.Tinyint
                                type = SqlDbType.TinyInt
                            Case Database.ParameterTypeKind.Smallint
                                type = SqlDbType.SmallInt
                            Case Database.ParameterTypeKind.Int
                                type = SqlDbType.Int
                            Case Database.ParameterTypeKind.Bigint
                                type = SqlDbType.BigInt
                            Case Database.ParameterTypeKind.Numeric
                                type = SqlDbType.Decimal
                            Case Database.ParameterTypeKind.Money
                                type = SqlDbType.Money
                            Case Database.ParameterTypeKind.Float
                                type = SqlDbType.Float
                            Case Database.ParameterTypeKind.Real
                                type = SqlDbType.Real
                            Case Database.ParameterTypeKind.Datetime
                                type = SqlDbType.DateTime
                            Case Database.ParameterTypeKind.NChar
                                type = SqlDbType.NChar
                            Case Database.ParameterTypeKind.NVarchar
                                type = SqlDbType.NVarChar
                            Case Database.ParameterTypeKind.NText
                                type = SqlDbType.NText
                            Case Database.ParameterTypeKind.Uniqueidentifier
                                type = SqlDbType.UniqueIdentifier
                        End Select
                        ' p.Name is used exactly as given, so it must match the parameter marker
                        ' written in sql, and p.Value is bound with the mapped type.
                        .Parameters.Add(p.Name, type).Value = p.Value
                    Next
                End If
                affects = .ExecuteNonQuery()
            End With
        End Using
        Return affects
    End Function

    ''' <summary>
    ''' SQL文実行
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <returns>DataTable</returns>
    ''' <remarks></remarks>
    Public Overloads Function Read(ByVal sql As String) As DataTable Implements IDatabase.Read
        ' The table is created here and handed to the caller, who owns it after return.
        Dim table As New DataTable
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                .CommandTimeout = _commandTimeout

                ' Fill adds one column per result column and one row per record to the table.
                Using adapter As New SqlCeDataAdapter(command)
                    adapter.Fill(table)
                    ' Returning inside the Using blocks still disposes the adapter and the
                    ' command, while the returned table stays usable.
                    Return table
                End Using
            End With
        End Using
    End Function

    ''' <summary>
    ''' SQL文実行(パラメータつき)
    ''' </summary>
    ''' <param name="sql">SQL文</param>
    ''' <param name="params">バインドパラメータ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overloads Function Read(ByVal sql As String, ByVal params() As Database.Parameter) As DataTable Implements IDatabase.Read

        Dim table As New DataTable
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                .CommandTimeout = _commandTimeout
                ' Parameters are bound the same way as in the parameterised Execute, including the
                ' carry-over of type for an unmatched kind.
                If IsArray(params) AndAlso 0 < params.Length Then
                    Dim type As SqlDbType = SqlDbType.Bit
                    For Each p As Database.Parameter In params
                        Select Case p.Type
                            Case Database.ParameterTypeKind.Tinyint
                                type = SqlDbType.TinyInt
                            Case Database.ParameterTypeKind.Smallint
                                type = SqlDbType.SmallInt
                            Case Database.ParameterTypeKind.Int
                                type = SqlDbType.Int
                            Case Database.ParameterTypeKind.Bigint
                                type = SqlDbType.BigInt
                            Case Database.ParameterTypeKind.Numeric
                                type = SqlDbType.Decimal
                            Case Database.ParameterTypeKind.Money
                                type = SqlDbType.Money
                            Case Database.ParameterTypeKind.Float
                                type = SqlDbType.Float
                            Case Database.ParameterTypeKind.Real
                                type = SqlDbType.Real
                            Case Database.ParameterTypeKind.Datetime
                                type = SqlDbType.DateTime
                            Case Database.ParameterTypeKind.NChar
                                type = SqlDbType.NChar
                            Case Database.ParameterTypeKind.NVarchar
                                type = SqlDbType.NVarChar
                            Case Database.ParameterTypeKind.NText
                                type = SqlDbType.NText
                            Case Database.ParameterTypeKind.Uniqueidentifier
                                type = SqlDbType.UniqueIdentifier
                        End Select
                        ' Each parameter is added to the command that the adapter below fills
                        ' from, so the bound values apply to the query.
                        .Parameters.Add(p.Name, type).Value = p.Value
                    Next
                End If

                ' The adapter reuses the prepared command, so its session, transaction and
                ' parameters all apply to the fill.
                Using adapter As New SqlCeDataAdapter(command)
                    adapter.Fill(table)
                    Return table
                End Using
            End With
        End Using
    End Function

    ''' <summary>
    ''' ロールバック
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub RollBack() Implements IDatabase.RollBack
        Try
            ' With no transaction running this does nothing and raises no error.
            If _transaction Then
                trans.Rollback()
            End If
        Catch
            Throw
        Finally
            ' The flag is cleared in Finally, so even if Rollback throws, later commands stop
            ' attaching the failed transaction.
            _transaction = False
        End Try
    End Sub

    ''' <summary>
    ''' テーブル名取得
    ''' </summary>
    ''' <param name="tableNames">取得結果格納先</param>
    ''' <remarks></remarks>
    Public Sub GetTables(ByRef tableNames As List(Of String)) Implements IDatabase.GetTables
        ' tableNames must already exist, and any earlier contents are discarded.
        tableNames.Clear()
        ' Only rows whose TABLE_TYPE is 'TABLE' are returned, and the query runs through Read, so
        ' it joins any running transaction.
        Dim sql As String = _
            "SELECT TABLE_NAME FROM INFORMATION_SCHEMA.TABLES " & _
            "WHERE TABLE_TYPE = 'TABLE'"
        Using dt As DataTable = Read(sql)
            For Each row As DataRow In dt.Rows
                tableNames.Add(row("TABLE_NAME").ToString())
            Next
        End Using
        ' The names are sorted with the default string comparer, so their order does not depend on
        ' the order the database returns.
        tableNames.Sort()
    End Sub

    ''' <summary>
    ''' テーブル名とクエリの取得
    ''' </summary>
    ''' <param name="tableNames">取得先</param>
    ''' <remarks></remarks>
    Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String)) Implements IDatabase.GetTableAndQuerys
        ' The result is exactly what GetTables gives, since only tables are listed for this
        ' backend.
        GetTables(tableNames)
    End Sub

    ''' <summary>
    ''' カラム名取得
    ''' </summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <param name="columnNames">取得結果格納先</param>
    ''' <remarks></remarks>
    Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String)) Implements IDatabase.GetColumns
        columnNames.Clear()
        ' A Nothing or empty table name leaves the list empty without querying.
        If Not String.IsNullOrEmpty(tableName) Then
            Dim sql As String = _
                "SELECT COLUMN_NAME FROM INFORMATION_SCHEMA.COLUMNS " & _
                "WHERE TABLE_NAME = '" & Escape(tableName) & "'"
            Using dt As DataTable = Read(sql)
                For Each row As DataRow In dt.Rows
                    columnNames.Add(row("COLUMN_NAME").ToString())
                Next
            End Using
            ' Sorted as in GetTables, so column order is alphabetical, not table order.
            columnNames.Sort()
        End If
    End Sub

    ''' <summary>
    ''' カラムの型を取得
    ''' </summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <param name="columnName">カラム名</param>
    ''' <returns>型</returns>
    ''' <remarks></remarks>
    Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type Implements IDatabase.GetColumnType
        ' The XElement only collects text; its Value joins the added text nodes into one string.
        Dim sqlElement = New Xml.Linq.XElement("SQL")
        sqlElement.Add(vbLf & vbTab & vbTab & vbTab & "SELECT" & vbLf & vbTab & vbTab & vbTab & vbTab & "*" & vbLf & vbTab & vbTab & vbTab & "FROM [")
        ' Doubling ] keeps a name that contains ] inside the bracketed identifier, and a Nothing
        ' name becomes an empty one.
        sqlElement.Add(If(tableName, String.Empty).Replace("]", "]]"))
        sqlElement.Add("]" & vbLf & vbTab & vbTab & " ")

        ' sqlElement.Value joins the three text nodes, then Trim and the tab replacement give,
        ' for table a]b, "SELECT" LF "    *" LF "   FROM [a]]b]".
        Dim sql As String = sqlElement.Value.Trim().Replace(vbTab, " "c)
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                ' SchemaOnly returns column metadata without reading any rows.
                Dim reader As SqlCeDataReader = .ExecuteReader(CommandBehavior.SchemaOnly)
                Try
                    Using dt As DataTable = reader.GetSchemaTable
                        For Each row As DataRow In dt.Rows
                            ' The comparison ignores case, so a column name in any casing matches.
                            If String.Compare(row("ColumnName").ToString(), columnName, True) = 0 Then
                                ' DataType holds the .NET type for the column, and returning here
                                ' still runs the Finally that closes the reader.
                                Return DirectCast(row("DataType"), Type)
                            End If
                        Next
                    End Using
                Catch
                    Throw
                Finally
                    ' The reader is closed on every path, including an early return and an
                    ' exception.
                    reader.Close()
                End Try

            End With
        End Using
        ' A column that is not found, including a Nothing columnName, yields String.
        Return GetType(String)
    End Function

    ''' <summary>
    ''' 接続文字列作成
    ''' </summary>
    ''' <param name="values">接続に必要な情報の可変長配列</param>
    ''' <returns>作成された接続文字列</returns>
    ''' <remarks></remarks>
    Public Function MakeConnectionString(ByVal ParamArray values() As String) As String Implements IDatabase.MakeConnectionString
        ' values must hold at least two items: the data source at index 0 and the password at
        ' index 1. The data source is also kept for AddPassword.
        _dataSource = values(0)
        Dim sb As New StringBuilder
        ' Both values are inserted as given, with no quoting.
        sb.AppendFormat("Data Source={0}; Max Database Size=4091; Persist Security Info=False; Password={1};", values(0), values(1))
        ' The text is only returned; ConnectionString is not changed, so the caller must assign it
        ' before Connect.
        Return sb.ToString()
    End Function

    ''' <summary>
    ''' 主キー取得
    ''' </summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <param name="columnNames">主キー情報格納先</param>
    ''' <remarks></remarks>
    Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo)) Implements IDatabase.GetPrimaryKeys
        ' The SQL is built the same way as in GetColumnType, giving SELECT * FROM the bracketed
        ' table name.
        Dim sqlElement = New Xml.Linq.XElement("SQL")
        sqlElement.Add(vbLf & vbTab & vbTab & vbTab & "SELECT" & vbLf & vbTab & vbTab & vbTab & vbTab & "*" & vbLf & vbTab & vbTab & vbTab & "FROM [")
        sqlElement.Add(If(tableName, String.Empty).Replace("]", "]]"))
        sqlElement.Add("]" & vbLf & vbTab & vbTab & " ")

        Dim sql As String = sqlElement.Value.Trim().Replace(vbTab, " "c)
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                ' KeyInfo makes the schema table carry IsKey and IsAutoIncrement for each column.
                Dim reader As SqlCeDataReader = .ExecuteReader(CommandBehavior.KeyInfo)
                Try
                    Using dt As DataTable = reader.GetSchemaTable
                        For Each row As DataRow In dt.Rows
                            ' Only key columns are added; unlike GetColumns, columnNames is not
                            ' cleared, so results are appended to what it already holds.
                            If CBool(row("IsKey")) Then
                                Dim keyInfo As New TableKeyInfo
                                keyInfo.ColumnName = row("ColumnName").ToString()
                                keyInfo.DataType = DirectCast(row("DataType"), Type)
                                keyInfo.IsAutoIncrement = CBool(row("IsAutoIncrement"))
                                columnNames.Add(keyInfo)
                            End If
                        Next
                    End Using
                Catch
                    Throw
                Finally
                    reader.Close()
                End Try

            End With
        End Using
    End Sub

    ''' <summary>
    ''' 任意のテーブルがクエリ結果かを判定する
    ''' </summary>
    ''' <param name="tableName">テーブル名</param>
    ''' <returns>任意のテーブルがクエリならTrue</returns>
    ''' <remarks></remarks>
    Public Function IsView(ByVal tableName As String) As Boolean Implements IDatabase.IsView
        ' A fresh list is used, so the caller's lists are not touched.
        Dim tables As New List(Of String)
        GetTables(tables)
        ' Contains compares exactly, with case, so True comes back for any name not listed as a
        ' table, including names that do not exist or differ only in case.
        If tables.Contains(tableName) Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' 指定のテーブルの文字パラメータのサイズを取得
    ''' </summary>
    ''' <param name="tableName">指定テーブル名</param>
    ''' <param name="sizes">取得結果格納先</param>
    ''' <remarks></remarks>
    Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String)) Implements IDatabase.GetFieldSizes
        ' sizes must already exist, and earlier entries are discarded.
        sizes.Clear()
        Dim sqlElement = New Xml.Linq.XElement("SQL")
        sqlElement.Add(vbLf & vbTab & vbTab & vbTab & "SELECT" & vbLf & vbTab & vbTab & vbTab & vbTab & "*" & vbLf & vbTab & vbTab & vbTab & "FROM [")
        sqlElement.Add(If(tableName, String.Empty).Replace("]", "]]"))
        sqlElement.Add("]" & vbLf & vbTab & vbTab & " ")


        Dim sql As String = sqlElement.Value.Trim().Replace(vbTab, " "c)
        Using command As New SqlCeCommand
            With command
                .Connection = sess
                .CommandType = CommandType.Text
                .CommandText = sql
                If _transaction Then .Transaction = trans
                ' SchemaOnly gives each column's metadata, including ColumnSize, without reading
                ' data.
                Dim reader As SqlCeDataReader = .ExecuteReader(CommandBehavior.SchemaOnly)
                Try
                    Using dt As DataTable = reader.GetSchemaTable
                        For Each row As DataRow In dt.Rows
                            ' Only columns whose .NET type is String are recorded, so numeric,
                            ' date and other columns are left out.
                            If DirectCast(row("DataType"), Type) = GetType(String) Then
                                ' The size is stored as text, keyed by the column name as the
                                ' schema reports it.
                                sizes.Add(row("ColumnName").ToString(), row("ColumnSize").ToString())
                            End If
                        Next
                    End Using
                Catch
                    Throw
                Finally
                    reader.Close()
                End Try

            End With
        End Using
    End Sub

    ''' <summary>
    ''' 物理サイズの縮小
    ''' </summary>
    ''' <remarks>接続時に行う</remarks>
    Public Sub Shrink()
        ' The engine opens the file through ConnectionString on its own, apart from sess, and
        ' Shrink reclaims unused space in the file.
        Using engine As New SqlCeEngine(ConnectionString)
            engine.Shrink()
        End Using
    End Sub

    ''' <summary>
    ''' パスワード追加
    ''' </summary>
    ''' <param name="password">追加するパスワード</param>
    ''' <remarks></remarks>
    Public Sub AddPassword(ByVal password As String)
        ' The path MakeConnectionString last recorded is used unless a session exists, whose
        ' DataSource then wins.
        Dim path As String = _dataSource
        If sess IsNot Nothing Then
            path = sess.DataSource
            ' The session is disposed and the flag cleared without a rollback call, and sess is
            ' left Nothing, so Connect is needed afterwards.
            sess.Dispose()
            sess = Nothing
            _transaction = False
        End If
        Using engine As New SqlCeEngine(ConnectionString)
            ' The engine opens the file with ConnectionString, which must still fit the current
            ' file, and Compact rewrites the database using settings from the new connection
            ' string that carries the given password.
            engine.Compact(MakeConnectionString(path, password))
        End Using
    End Sub

#Region " IDisposable Support"
    ''' <summary>
    ''' Set once the first Dispose call has run, so later calls skip Disconnect.
    ''' </summary>
    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Disconnect runs only when disposing is True, which is the case for the public
                ' Dispose.
                Disconnect()
            End If
        End If
        ' The flag is set even when disposing is False, so a later Dispose(True) would not
        ' disconnect.
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されたものです。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に記述します。
        Dispose(True)
        ' Tells the garbage collector not to run a finalizer for this instance, since cleanup has
        ' already run.
        GC.SuppressFinalize(Me)
    End Sub
#End Region

#End Region

End Class
