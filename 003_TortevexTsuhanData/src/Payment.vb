' Maps a payment name entered for a shop to the METHOD name that the PAYMENT table records for it
' under the ALIAS column. The single shared function needs no instance and returns the input
' unchanged when no alias matches.
Imports System.Text
Imports Tortevex.Tsuhan.Common

''' <summary>
''' 支払についてのクラス群
''' </summary>
Public Class Payment

	''' <summary>入金入力区分</summary>
	Public Enum NyukinKind
		''' <summary>入力しない</summary>
		None = 0
		''' <summary>入力する</summary>
		Need = 1
	End Enum

	''' <summary>
	''' 支払マスターに登録されている予備名（ALIAS）を正規の支払名称に変換する
	''' </summary>
	''' <param name="db">データベース演算子</param>
	''' <param name="shopId">店ID</param>
	''' <param name="payment">支払</param>
	Public Shared Function CheckPaymentAlias(ByRef db As Data.Database, shopId As String, payment As String) As String

		' This is the result when no row matches, including for a name that is already canonical.
		Dim checkedPayment As String = payment

		Dim SQL As New StringBuilder
		With SQL
			.Append("SELECT")
			.Append(" [METHOD]")
			.Append(" FROM [PAYMENT]")
			.AppendFormat(" WHERE [SHOP_ID] = '{0}'", db.Escape(shopId))
			.AppendFormat(" AND [ALIAS] = '{0}'", db.Escape(payment))
			' Sorting by METHOD makes the choice stable when several rows share one alias: the
			' first METHOD in sort order wins.
			.Append(" ORDER BY")
			.Append(" [METHOD]")
		End With
		Using dt As DataTable = db.Read(SQL.ToString)
			If 0 < dt.Rows.Count Then
				Dim row As DataRow = dt.Rows(0)
				checkedPayment = StringLib.NullToEmpty(row("METHOD").ToString())
			End If
		End Using

		Return checkedPayment

	End Function

End Class
