Imports Tortevex.Tsuhan.Common

''' <summary>
''' ショップごとの新規顧客のDM区分初期値（CUSENTRY）
''' </summary>
Public Class DMKbn

	''' <summary>
	''' Set by the constructor before GetData runs, because GetData reads through it.
	''' </summary>
	Private _db As Database = Nothing

#Region "プロパティ"
	''' <summary>DM区分1〜5（0:なし 1:あり）。CUSENTRY の行がなければ 0</summary>
	Public Property DMKbn1 As Integer = 0
	Public Property DMKbn2 As Integer = 0
	Public Property DMKbn3 As Integer = 0
	Public Property DMKbn4 As Integer = 0
	Public Property DMKbn5 As Integer = 0
#End Region

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database, ByVal shopId As String)
		' The field must be assigned first, because GetData reads through it.
		Me._db = db
		' Loads the values at construction, so a new instance already holds the shop's settings.
		GetData(shopId)
	End Sub

	''' <summary>
	''' データ取得
	''' </summary>
	Private Sub GetData(ByVal shopId As String)
		Dim sql As String = <SQL>
			SELECT
				*
			FROM [CUSENTRY]
			WHERE [SHOP_ID] = @SHOP_ID
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		' shopId passes through StringLib.NullToEmpty before it is bound as the @SHOP_ID
		' parameter.
		Using dt As DataTable = _db.Read(sql, {New Database.Parameter("@SHOP_ID", Database.ParameterTypeKind.NVarchar, StringLib.NullToEmpty(shopId))})
			' Only the first matching row is read; with no row, the properties keep their initial
			' 0.
			If 0 < dt.Rows.Count Then
				Dim dr As DataRow = dt.Rows(0)
				DMKbn1 = StringLib.EmptyToZeroI(dr("DMKBN1").ToString())
				DMKbn2 = StringLib.EmptyToZeroI(dr("DMKBN2").ToString())
				DMKbn3 = StringLib.EmptyToZeroI(dr("DMKBN3").ToString())
				DMKbn4 = StringLib.EmptyToZeroI(dr("DMKBN4").ToString())
				DMKbn5 = StringLib.EmptyToZeroI(dr("DMKBN5").ToString())
			End If
		End Using
	End Sub

End Class
