''' <summary>
''' 顧客データの処理
''' </summary>
Public Class Customer

	Private _db As Database = Nothing

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)
		Me._db = db
	End Sub

	''' <summary>
	''' 顧客の削除
	''' </summary>
	''' <remarks>
	''' Its delivery links (as orderer or as destination) and billing totals go with it; its orders
	''' stay. This method opens no transaction.
	''' </remarks>
	Public Sub Delete(ByVal customerNo As Integer)
		Dim params() As Database.Parameter = {New Database.Parameter("@NO", Database.ParameterTypeKind.Int, customerNo)}
		Dim sql As String = <SQL>
			DELETE FROM [DESTINATION] WHERE [顧客NO] = @NO OR [届け先顧客NO] = @NO
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql, params)
		sql = <SQL>
			DELETE FROM [SEIKYU_H] WHERE [顧客NO] = @NO
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql, params)
		sql = <SQL>
			DELETE FROM [CUSTOMER] WHERE [顧客NO] = @NO
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql, params)
	End Sub

End Class
