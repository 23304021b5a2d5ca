''' <summary>
''' データベース プロバイダを定義します。
''' </summary>
Public Interface IDatabase : Inherits IDisposable

	''' <summary>
	''' コマンド タイムアウトを取得または設定します。
	''' </summary>
	Property CommandTimeout() As Integer

	''' <summary>
	''' 接続文字列を取得または設定します。
	''' </summary>
	Property ConnectionString() As String

	''' <summary>
	''' 日付時刻を囲む文字列を取得します
	''' </summary>
	ReadOnly Property DateTimeEnclosure() As String

	''' <summary>
	''' トランザクション処理を行うかを取得または設定します
	''' </summary>
	Property Transaction() As Boolean

	''' <summary>
	''' データベースの種類を取得します
	''' </summary>
	ReadOnly Property DBType() As Database.DataTypeKind

	''' <summary>
	''' 接続を開始します。
	''' </summary>
	Sub Connect()

	''' <summary>
	''' 接続を終了します。
	''' </summary>
	Sub Disconnect()

	''' <summary>
	''' 文字列中の特殊記号をエスケープします
	''' </summary>
	''' <param name="word">エスケープ対象文字列</param>
	Function Escape(ByVal Word As String) As String

	''' <summary>
	''' 指定された SQL文を実行します。
	''' </summary>
	Function Execute(ByVal sql As String) As Integer

	''' <summary>
	''' SQL文を実行します。
	''' </summary>
	Function Execute(ByVal sql As String, ByVal params As Database.Parameter()) As Integer

	''' <summary>
	''' SELECT SQL文を実行し、DataTableオブジェクトを返します。
	''' </summary>
	Function [Read](ByVal sql As String) As DataTable

	''' <summary>
	''' SELECT SQL文を実行し、DataTableオブジェクトを返します。
	''' </summary>
	Function [Read](ByVal sql As String, ByVal params As Database.Parameter()) As DataTable

	''' <summary>
	''' ロールバックします
	''' </summary>
	Sub RollBack()

	''' <summary>
	''' テーブル名を取得します。
	''' </summary>
	Sub GetTables(ByRef tableNames As List(Of String))

	''' <summary>
	''' テーブル名、ビュー名を取得します。
	''' </summary>
	Sub GetTableAndQuerys(ByRef tableNames As List(Of String))

	''' <summary>
	''' 指定テーブルのカラム名を取得します。
	''' </summary>
	Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String))

	''' <summary>
	''' 指定テーブルのカラム型を取得します。
	''' </summary>
	Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type

	''' <summary>
	''' データベースに接続するための文字列を作成します。
	''' </summary>
	''' <param name="values">キーとなる値</param>
	Function MakeConnectionString(ByVal ParamArray values() As String) As String

	''' <summary>
	''' 主キー一覧を取得します。
	''' </summary>
	Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo))

	''' <summary>
	''' ビューか否か
	''' </summary>
	Function IsView(ByVal tableName As String) As Boolean

	''' <summary>
	''' 文字カラムの文字長を取得します
	''' </summary>
	Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String))

End Interface

''' <summary>
''' Forwards every call to the provider chosen in the constructor and keeps no other state.
''' </summary>
Public Class Database

#Region "ENUM"
	''' <summary>
	''' データベースの種類
	''' </summary>
	Public Enum DataTypeKind
		SqlServer
		SqlCe
		Access
	End Enum

	''' <summary>
	''' パラメータの型
	''' </summary>
	Public Enum ParameterTypeKind
		''' <summary>
		''' Members are numbered from zero in this order, so a Parameter created without a
		''' constructor has Type Tinyint.
		''' </summary>
		Tinyint
		Smallint
		Int
		Bigint
		Numeric
		Money
		Float
		Real
		Datetime
		NChar
		NVarchar
		NText
		Uniqueidentifier
		''' <summary>Int and NVarchar under the names the 仕訳 callers use.</summary>
		[Integer] = Int
		[String] = NVarchar
	End Enum
#End Region

#Region "パラメーター"
	''' <summary>
	''' パラメーター
	''' </summary>
	Public Structure Parameter

		''' <summary>
		''' パラメーター名
		''' </summary>
		Public Name As String
		''' <summary>
		''' パラメーター値
		''' </summary>
		Public Value As Object
		''' <summary>
		''' パラメーターの型
		''' </summary>
		Public Type As ParameterTypeKind

		Public Sub New(ByVal paramName As String, ByVal paramType As ParameterTypeKind, ByVal paramValue As Object)
			Me.Name = paramName
			Me.Type = paramType
			Me.Value = paramValue
		End Sub

		''' <summary>
		''' Without a value the parameter holds DBNull.Value, which the providers send as SQL
		''' NULL.
		''' </summary>
		Public Sub New(ByVal paramName As String, ByVal paramType As ParameterTypeKind)
			Me.Name = paramName
			Me.Type = paramType
			Me.Value = DBNull.Value
		End Sub

	End Structure
#End Region

#Region "メンバー変数"
	''' <summary>
	''' データベース接続
	''' </summary>
	Private sess As IDatabase = Nothing
#End Region

#Region "プロパティ"
	''' <summary>
	''' Must be set before Connect, which reads it when opening the connection.
	''' </summary>
	Public Property ConnectionString() As String
		Get
			Return sess.ConnectionString
		End Get
		Set(ByVal Value As String)
			sess.ConnectionString = Value
		End Set
	End Property

	''' <summary>
	''' True begins a transaction and False commits it; use RollBack to discard the work.
	''' Ignored while the connection is not open, also before Connect or after Disconnect.
	''' </summary>
	Public Property Transaction() As Boolean
		Get
			Return sess.Transaction
		End Get
		Set(ByVal Value As Boolean)
			sess.Transaction = Value
		End Set
	End Property

	Public ReadOnly Property DateTimeEnclosure() As String
		Get
			Return sess.DateTimeEnclosure
		End Get
	End Property

	Public Property CommandTimeout() As Integer
		Get
			Return sess.CommandTimeout
		End Get
		Set(ByVal Value As Integer)
			sess.CommandTimeout = Value
		End Set
	End Property

	Public ReadOnly Property DBType() As DataTypeKind
		Get
			Return sess.DBType
		End Get
	End Property

	''' <summary>
	''' Gives direct access to the provider for code that needs the IDatabase interface itself.
	''' </summary>
	Public ReadOnly Property Session() As IDatabase
		Get
			Return sess
		End Get
	End Property

#End Region

#Region "コンストラクタ"
	''' <summary>
	''' A value outside the three kinds leaves sess Nothing, and every later member then throws
	''' NullReferenceException.
	''' </summary>
	Public Sub New(ByVal type As DataTypeKind)

		Select Case type

			Case DataTypeKind.SqlCe
				sess = New SqlCe()

			Case DataTypeKind.SqlServer
				sess = New SqlServer()

			Case DataTypeKind.Access
				sess = New Access()

		End Select

	End Sub

#End Region

#Region "パブリック メソッド"
	Public Sub Connect()
		sess.Connect()
	End Sub

	''' <summary>
	''' Any open transaction is rolled back, not committed, before the connection closes.
	''' </summary>
	Public Sub Disconnect()
		sess.Disconnect()
	End Sub

	Public Function [Read](ByVal sql As String) As DataTable
		Return sess.Read(sql)
	End Function

	Public Function [Read](ByVal sql As String, ByVal params As Database.Parameter()) As DataTable
		Return sess.Read(sql, params)
	End Function

	Public Function Execute(ByVal sql As String) As Integer
		Return sess.Execute(sql)
	End Function

	Public Function Execute(ByVal sql As String, ByVal params As Database.Parameter()) As Integer
		Return sess.Execute(sql, params)
	End Function

	Public Sub RollBack()
		sess.RollBack()
	End Sub

	Public Function Escape(ByVal word As String) As String
		Return sess.Escape(word)
	End Function

	Public Sub GetTables(ByRef tableNames As List(Of String))

		sess.GetTables(tableNames)

	End Sub

	Public Sub GetTableAndQuerys(ByRef tableNames As List(Of String))

		sess.GetTableAndQuerys(tableNames)

	End Sub

	Public Sub GetColumns(ByVal tableName As String, ByRef columnNames As List(Of String))

		sess.GetColumns(tableName, columnNames)

	End Sub

	Public Function GetColumnType(ByVal tableName As String, ByVal columnName As String) As Type

		Return sess.GetColumnType(tableName, columnName)

	End Function

	''' <summary>
	''' The number and meaning of values depend on the provider: one file path for Access, file
	''' path and password for SQL Server Compact, server, database, user and password for SQL Server.
	''' </summary>
	Public Function MakeConnectionString(ByVal ParamArray values() As String) As String

		Return sess.MakeConnectionString(values)

	End Function

	Public Sub GetPrimaryKeys(ByVal tableName As String, ByRef columnNames As List(Of TableKeyInfo))

		sess.GetPrimaryKeys(tableName, columnNames)

	End Sub

	Public Function IsView(ByVal tableName As String) As Boolean

		Return sess.IsView(tableName)

	End Function

	Public Sub GetFieldSizes(ByVal tableName As String, ByRef sizes As Dictionary(Of String, String))

		sess.GetFieldSizes(tableName, sizes)

	End Sub
#End Region

End Class
