Imports Tortevex.Tsuhan.Common

''' <summary>
''' 受注データの処理
''' </summary>
Public Class Chumon

	Private _db As Database = Nothing

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)
		Me._db = db
	End Sub

	''' <summary>
	''' 受注の削除
	''' </summary>
	''' <remarks>
	''' The order's amounts leave the customer's billing totals first; then its item, destination,
	''' tax and lock rows go before the order itself. This method opens no transaction.
	''' </remarks>
	Public Sub Delete(ByVal id As Integer)
		DeleteSeikyu(id)
		Dim params() As Database.Parameter = {New Database.Parameter("@ID", Database.ParameterTypeKind.Int, id)}
		For Each tableName As String In {"CHUMON_D", "CHUMON_Z", "CHUMON_T", "CHUMON_LOCK", "CHUMON"}
			Me._db.Execute("DELETE FROM [" & tableName & "] WHERE [ID] = @ID", params)
		Next
	End Sub

	''' <summary>
	''' 受注の請求額・入金額を顧客の売上情報から差し引く
	''' </summary>
	''' <remarks>The order is saved again afterwards, and UpdateSeikyu adds its new amounts.</remarks>
	Public Sub DeleteSeikyu(ByVal id As Integer)
		Dim sql As String = <SQL>
			SELECT
				[顧客NO]
				,[請求額]
				,[入金額]
			FROM [CHUMON]
			WHERE [ID] = @ID
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = Me._db.Read(sql, {New Database.Parameter("@ID", Database.ParameterTypeKind.Int, id)})
			If 0 < dt.Rows.Count Then
				Dim row As DataRow = dt.Rows(0)
				Dim params() As Database.Parameter = { _
					New Database.Parameter("@SEIKYU", Database.ParameterTypeKind.Money, StringLib.EmptyToZeroD(row("請求額").ToString())), _
					New Database.Parameter("@NYUKIN", Database.ParameterTypeKind.Money, StringLib.EmptyToZeroD(row("入金額").ToString())), _
					New Database.Parameter("@CUSTNO", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(row("顧客NO").ToString()))}
				sql = <SQL>
					UPDATE [SEIKYU_H] SET
						[請求額] = [請求額] - @SEIKYU
						,[入金額] = [入金額] - @NYUKIN
					WHERE [顧客NO] = @CUSTNO
				 </SQL>.Value.Trim().Replace(vbTab, " ")
				Me._db.Execute(sql, params)
			End If
		End Using
	End Sub

End Class
