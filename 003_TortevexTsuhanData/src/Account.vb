Imports Tortevex.Tsuhan.Common

''' <summary>ACCOUNT.MODE の値</summary>
Public Enum AccountMode
	''' <summary>送受信</summary>
	POP3SMTP = 0
	''' <summary>受信のみ</summary>
	POP3Only = 1
	''' <summary>送信のみ</summary>
	SMTPOnly = 2
End Enum

''' <summary>ACCOUNT.ENABLED の値</summary>
Public Enum ENABLED
	''' <summary>
	''' Matches the integer stored in the ENABLED property; GetData fills that property through
	''' StringLib.EmptyToZeroI, and the class keeps it as Integer rather than as this enum.
	''' </summary>
	Disabled = 0
	Enabled = 1
End Enum

''' <summary>
''' メールアカウント（ACCOUNT）
''' </summary>
Public Class Account

	''' <summary>
	''' Used only by Delete. GetData is Shared and reads through the db passed to it, so that
	''' account gets this field from its constructor.
	''' </summary>
	Private _db As Database = Nothing

#Region "プロパティ"
	''' <summary>
	''' These defaults are what GetData returns when no row matches: empty strings and zero
	''' integers.
	''' </summary>
	Public Property ACCOUNT_ID As String = String.Empty
	''' <summary>
	''' Holds the raw column value; compare it with the ENABLED enum values 0 and 1.
	''' </summary>
	Public Property ENABLED As Integer = 0
	Public Property POP3_SERVER As String = String.Empty
	Public Property POP3_PORT As Integer = 0
	Public Property LOGIN_NAME As String = String.Empty
	Public Property PASSWD As String = String.Empty
	''' <summary>
	''' Flag columns such as this, POP_BEFORE_SMTP and SMTP_OVER_SSL are kept as integers, not
	''' Booleans.
	''' </summary>
	Public Property POP_OVER_SSL As Integer = 0
	Public Property POP_BEFORE_SMTP As Integer = 0
	Public Property SENDMAIL_ID As String = String.Empty
	Public Property SIMEI As String = String.Empty
	Public Property SMTP_SERVER As String = String.Empty
	Public Property SMTP_PORT As Integer = 0
	Public Property SMTP_OVER_SSL As Integer = 0
	Public Property SMTP_USER As String = String.Empty
	Public Property SMTP_PASSWD As String = String.Empty
#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)
		' Stores the connection for later Delete calls.
		Me._db = db
	End Sub

	''' <summary>
	''' アカウントの取得。行がなければ ACCOUNT_ID が空のアカウントを返す
	''' </summary>
	Public Shared Function GetData(ByRef db As Database, ByVal accountId As String) As Account
		' The account is created before the query so the no-row case can return it unchanged.
		Dim ret As New Account(db)
		' The XML literal's Value is trimmed and its tabs become spaces, which turns the indented
		' block into plain SQL text.
		Dim sql As String = <SQL>
			SELECT
				*
			FROM [ACCOUNT]
			WHERE [ACCOUNT_ID] = @ACCOUNT_ID
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		' The ID is bound as an NVarchar parameter; Using disposes the DataTable once the fields
		' are copied.
		Using dt As DataTable = db.Read(sql, {New Database.Parameter("@ACCOUNT_ID", Database.ParameterTypeKind.NVarchar, accountId)})
			' Only the first row is used; any further rows with the same ID are ignored.
			If 0 < dt.Rows.Count Then
				Dim dr As DataRow = dt.Rows(0)
				ret.ACCOUNT_ID = StringLib.NullToEmpty(dr("ACCOUNT_ID").ToString())
				' Integer columns go through StringLib.EmptyToZeroI on the row value's ToString
				' text, while text columns use StringLib.NullToEmpty.
				ret.ENABLED = StringLib.EmptyToZeroI(dr("ENABLED").ToString())
				ret.POP3_SERVER = StringLib.NullToEmpty(dr("POP3_SERVER").ToString())
				ret.POP3_PORT = StringLib.EmptyToZeroI(dr("POP3_PORT").ToString())
				ret.LOGIN_NAME = StringLib.NullToEmpty(dr("LOGIN_NAME").ToString())
				ret.PASSWD = StringLib.NullToEmpty(dr("PASSWD").ToString())
				ret.POP_OVER_SSL = StringLib.EmptyToZeroI(dr("POP_OVER_SSL").ToString())
				ret.POP_BEFORE_SMTP = StringLib.EmptyToZeroI(dr("POP_BEFORE_SMTP").ToString())
				ret.SENDMAIL_ID = StringLib.NullToEmpty(dr("SENDMAIL_ID").ToString())
				ret.SIMEI = StringLib.NullToEmpty(dr("SIMEI").ToString())
				ret.SMTP_SERVER = StringLib.NullToEmpty(dr("SMTP_SERVER").ToString())
				ret.SMTP_PORT = StringLib.EmptyToZeroI(dr("SMTP_PORT").ToString())
				ret.SMTP_OVER_SSL = StringLib.EmptyToZeroI(dr("SMTP_OVER_SSL").ToString())
				ret.SMTP_USER = StringLib.NullToEmpty(dr("SMTP_USER").ToString())
				ret.SMTP_PASSWD = StringLib.NullToEmpty(dr("SMTP_PASSWD").ToString())
			End If
		End Using
		' The caller can tell whether a row was found by checking ACCOUNT_ID.
		Return ret
	End Function

	''' <summary>
	''' アカウントの削除
	''' </summary>
	Public Sub Delete(ByVal accountId As String)
		Dim sql As String = <SQL>
			DELETE FROM [ACCOUNT] WHERE [ACCOUNT_ID] = @ACCOUNT_ID
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		' Runs on the Database given to the constructor, not on a per-call connection; an unknown
		' ID makes the statement match no rows.
		Me._db.Execute(sql, {New Database.Parameter("@ACCOUNT_ID", Database.ParameterTypeKind.NVarchar, accountId)})
	End Sub

End Class
