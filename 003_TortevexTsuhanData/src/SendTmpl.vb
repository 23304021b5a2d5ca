Imports System.Data.SqlClient
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data.Database

''' <summary>
''' Loads one send template row from the SENDTMPL table, chosen by TEMPLATE_ID, into public
''' properties. The constructor keeps the Database and calls GetData at once; when no row matches,
''' every property keeps its declared default. The two enums give the integer codes for the data
''' source kind and for the value type of each extraction and sent-flag condition. Their aliases let
''' other windows use their own names for the same codes.
''' </summary>
Public Class SendTmpl

#Region "定数定義"

	''' <summary>
	''' DB・CSV区分
	''' </summary>
	Public Enum DBorCSVKind
		''' <summary>
		''' These are the integer codes read from the DB_OR_CSV column. An alias equals its target,
		''' so Network = SQLServer is True and both are 5.
		''' </summary>
		Access = 1
		CSV = 2
		Excel = 3
		Tsuhan = 4
		SQLServer = 5
		''' <summary>The same kinds under the names the send and order windows use.</summary>
		DB = Access
		''' <summary>
		''' Sqlce and DB both resolve to 1, the same as Access, which is also the fallback GetData
		''' uses.
		''' </summary>
		Sqlce = Access
		''' <summary>
		''' Several names share 4 and 5, so Enum.ToString on such a value may give either name;
		''' comparisons by value are unaffected.
		''' </summary>
		BEFORE_DB = Tsuhan
		SINGLE_DB = SQLServer
		Network = SQLServer
	End Enum

	''' <summary>
	''' DBから抽出するデータの型
	''' </summary>
	Public Enum ExtrTypeKind
		''' <summary>
		''' These are the codes stored in the EXTR_TYPE, EXTR_TYPE2, EXTR_TYPE3 and SENT_TYPE
		''' columns.
		''' </summary>
		[String] = 1
		Numeric = 2
		DateTime = 3
		YesNo = 4
		''' <summary>The same types under the names the send window uses.</summary>
		ZENHANKAKU = [String]
		''' <summary>
		''' ZENHANKAKU and INT32Str both equal 1, so after loading they cannot be told apart from
		''' String.
		''' </summary>
		INT32Str = [String]
		INT32 = Numeric
		DATE_TIME = DateTime
		''' <summary>
		''' [DECIMAL] shares 4 with YesNo, not with Numeric; it needs brackets because Decimal is a
		''' keyword.
		''' </summary>
		[DECIMAL] = YesNo
	End Enum

#End Region

	''' <summary>
	''' Set once by the constructor and used only by GetData.
	''' </summary>
	Private _db As Database = Nothing

#Region "プロパティ"

	''' <summary>
	''' Callers may change these properties after loading; nothing in this class writes them back to
	''' the table.
	''' </summary>
	Public Property TEMPLATE_ID As String = String.Empty
	Public Property ENABLED As Byte = 0

	Public Property DB_OR_CSV As DBorCSVKind = DBorCSVKind.Access
	Public Property SEND_DATA As String = String.Empty
	Public Property SEND_TABLE As String = String.Empty

	Public Property CSV_TOUT As Short = 0

	Public Property EXCEL_AUTO As Byte = 0

	Public Property START_ROW As Integer = 0
	Public Property END_ROW As Integer = 0

	Public Property EXTR_ITEM As String = String.Empty
	Public Property EXTR_OPE As String = String.Empty
	Public Property EXTR_DATA As String = String.Empty
	Public Property EXTR_TYPE As ExtrTypeKind = ExtrTypeKind.String

	''' <summary>
	''' The second and third condition groups mirror the first, each with an item, operator, data
	''' and type.
	''' </summary>
	Public Property EXTR_ITEM2 As String = String.Empty
	Public Property EXTR_OPE2 As String = String.Empty
	Public Property EXTR_DATA2 As String = String.Empty
	Public Property EXTR_TYPE2 As ExtrTypeKind = ExtrTypeKind.String

	Public Property EXTR_ITEM3 As String = String.Empty
	Public Property EXTR_OPE3 As String = String.Empty
	Public Property EXTR_DATA3 As String = String.Empty
	Public Property EXTR_TYPE3 As ExtrTypeKind = ExtrTypeKind.String

	Public Property TO_ITEM As String = String.Empty
	Public Property TO_DISTINCT As Byte = 0

	Public Property SENT_FLD As String = String.Empty
	Public Property SENT_TYPE As ExtrTypeKind = ExtrTypeKind.String
	Public Property SENT_VALUE As String = String.Empty

	Public Property SUBJECT As String = String.Empty
	Public Property BODY As String = String.Empty
	Public Property ATTACH_FILE As String = String.Empty
	Public Property ACCOUNT_ID As String = String.Empty
	Public Property BCC_OPTION As Byte = 0
	Public Property BCC_ADDRESS As String = String.Empty
	Public Property CC_ADDRESS As String = String.Empty
	Public Property REPLY_ADDRESS As String = String.Empty
	Public Property NOTSENT As Byte = 0
	Public Property HTML_MAIL As Byte = 0
	Public Property USER As String = String.Empty
	Public Property PASS As String = String.Empty

	Public Property ORD As Integer = 0

#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database, ByVal templateId As String)
		Me._db = db
		GetData(templateId)
	End Sub

	''' <summary>
	''' データ取得
	''' </summary>
	Private Sub GetData(ByVal templateId As String)

		' templateId goes through _db.Escape before it sits inside the quotes. The literal's text
		' is trimmed and its tabs are replaced by spaces.
		Dim sql As String = <SQL>
			SELECT
				*
			FROM [SENDTMPL]
			WHERE [TEMPLATE_ID] = '<%= _db.Escape(templateId) %>'
		 </SQL>.Value.Trim().Replace(vbTab, " ")

		Using dt As DataTable = _db.Read(sql)
			' Only the first row is read; with no rows nothing is assigned.
			If 0 < dt.Rows.Count Then
				Dim dr As DataRow = dt.Rows(0)
				TEMPLATE_ID = StringLib.NullToEmpty(dr("TEMPLATE_ID").ToString())
				ENABLED = StringLib.EmptyToZeroB(dr("ENABLED").ToString())

				' The Try covers the column lookup, the conversion and the cast, so any exception
				' there leaves Access. The enum cast does not check range, so a stored 9 is kept
				' as 9 rather than replaced.
				Try
					DB_OR_CSV = CType(StringLib.EmptyToZeroI(dr("DB_OR_CSV").ToString()), DBorCSVKind)
				Catch
					DB_OR_CSV = DBorCSVKind.Access
				End Try
				SEND_DATA = StringLib.NullToEmpty(dr("SEND_DATA").ToString())
				SEND_TABLE = StringLib.NullToEmpty(dr("SEND_TABLE").ToString())

				CSV_TOUT = StringLib.EmptyToZeroS(dr("CSV_TOUT").ToString())

				EXCEL_AUTO = StringLib.EmptyToZeroB(dr("EXCEL_AUTO").ToString())

				START_ROW = StringLib.EmptyToZeroI(dr("START_ROW").ToString())
				END_ROW = StringLib.EmptyToZeroI(dr("END_ROW").ToString())

				EXTR_ITEM = StringLib.NullToEmpty(dr("EXTR_ITEM").ToString())
				EXTR_OPE = StringLib.NullToEmpty(dr("EXTR_OPE").ToString())
				EXTR_DATA = StringLib.NullToEmpty(dr("EXTR_DATA").ToString())
				' Each type column follows the same fallback: an exception gives String (1).
				' Fields read outside a Try let their exceptions reach the caller.
				Try
					EXTR_TYPE = CType(StringLib.EmptyToZeroI(dr("EXTR_TYPE").ToString()), ExtrTypeKind)
				Catch
					EXTR_TYPE = ExtrTypeKind.String
				End Try
				EXTR_ITEM2 = StringLib.NullToEmpty(dr("EXTR_ITEM2").ToString())
				EXTR_OPE2 = StringLib.NullToEmpty(dr("EXTR_OPE2").ToString())
				EXTR_DATA2 = StringLib.NullToEmpty(dr("EXTR_DATA2").ToString())
				Try
					EXTR_TYPE2 = CType(StringLib.EmptyToZeroI(dr("EXTR_TYPE2").ToString()), ExtrTypeKind)
				Catch
					EXTR_TYPE2 = ExtrTypeKind.String
				End Try
				EXTR_ITEM3 = StringLib.NullToEmpty(dr("EXTR_ITEM3").ToString())
				EXTR_OPE3 = StringLib.NullToEmpty(dr("EXTR_OPE3").ToString())
				EXTR_DATA3 = StringLib.NullToEmpty(dr("EXTR_DATA3").ToString())
				Try
					EXTR_TYPE3 = CType(StringLib.EmptyToZeroI(dr("EXTR_TYPE3").ToString()), ExtrTypeKind)
				Catch
					EXTR_TYPE3 = ExtrTypeKind.String
				End Try

				TO_ITEM = StringLib.NullToEmpty(dr("TO_ITEM").ToString())
				TO_DISTINCT = StringLib.EmptyToZeroB(dr("TO_DISTINCT").ToString())

				SENT_FLD = StringLib.NullToEmpty(dr("SENT_FLD").ToString())
				Try
					SENT_TYPE = CType(StringLib.EmptyToZeroI(dr("SENT_TYPE").ToString()), ExtrTypeKind)
				Catch
					SENT_TYPE = ExtrTypeKind.String
				End Try
				SENT_VALUE = StringLib.NullToEmpty(dr("SENT_VALUE").ToString())

				SUBJECT = StringLib.NullToEmpty(dr("SUBJECT").ToString())
				BODY = StringLib.NullToEmpty(dr("BODY").ToString())
				ATTACH_FILE = StringLib.NullToEmpty(dr("ATTACH_FILE").ToString())
				ACCOUNT_ID = StringLib.NullToEmpty(dr("ACCOUNT_ID").ToString())
				BCC_OPTION = StringLib.EmptyToZeroB(dr("BCC_OPTION").ToString())
				BCC_ADDRESS = StringLib.NullToEmpty(dr("BCC_ADDRESS").ToString())
				CC_ADDRESS = StringLib.NullToEmpty(dr("CC_ADDRESS").ToString())
				REPLY_ADDRESS = StringLib.NullToEmpty(dr("REPLY_ADDRESS").ToString())
				NOTSENT = StringLib.EmptyToZeroB(dr("NOTSENT").ToString())
				HTML_MAIL = StringLib.EmptyToZeroB(dr("HTML_MAIL").ToString())
				USER = StringLib.NullToEmpty(dr("USER").ToString())
				PASS = StringLib.NullToEmpty(dr("PASS").ToString())

				ORD = StringLib.EmptyToZeroI(dr("ORD").ToString())

			End If
		End Using
	End Sub

End Class
