''' <summary>
''' 仕訳フォーマットの項目定義（FIELD）の処理
''' </summary>
Public Class Field

	Private _db As Database = Nothing

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)
		' Keeps the connection for DeleteByFmtName.
		Me._db = db
	End Sub

	''' <summary>
	''' 指定フォーマットの項目定義をすべて削除
	''' </summary>
	Public Sub DeleteByFmtName(ByVal fmtName As String)
		Dim sql As String = <SQL>
			DELETE FROM [FIELD] WHERE [FMT_NAME] = @FMT_NAME
		 </SQL>.Value.Trim().Replace(vbTab, " ")
		' Removes every FIELD row for that format in one statement; a name with no rows matches
		' nothing.
		Me._db.Execute(sql, {New Database.Parameter("@FMT_NAME", Database.ParameterTypeKind.NVarchar, fmtName)})
	End Sub

End Class
