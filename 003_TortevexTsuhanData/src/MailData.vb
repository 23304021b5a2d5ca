Imports System.IO

''' <summary>
''' メール受信データの処理
''' </summary>
Public Class MailData

	''' <summary>仮登録処理状態の値（未)</summary>
	Public Const JRNLFLG_INCOMPLETE_WORD As String = "未"
	''' <summary>仮登録処理状態の値（済)</summary>
	Public Const JUNLFLG_COMPLETE_WORD As String = "済み"
	''' <summary>添付ファイルがある場合の値</summary>
	Public Const HAVEATTACH_WORD As String = "有"

	Public Enum JrnlFlgKind As Int16
		''' <summary>未登録</summary>
		Incomplete = 0
		''' <summary>登録済み</summary>
		Complete = 1
		''' <summary>Incomplete and Complete under the names the 仕訳 and mail windows use.</summary>
		未仕訳 = Incomplete
		仕訳済 = Complete
		None = Incomplete
		Done = Complete
	End Enum

	Private _db As Database = Nothing

	Private _attachPath As String = String.Empty

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database, ByVal attachPath As String)
		Me._db = db
		Me._attachPath = attachPath
		' Adds a trailing backslash when missing, so file names can be appended directly. A
		' Nothing path throws here.
		If Not Me._attachPath.EndsWith("\") Then
			Me._attachPath &= "\"
		End If
	End Sub

	''' <summary>
	''' 登録済みメ−ル受信データの削除
	''' </summary>
	Public Sub Delete()
		' There is no WHERE clause, so every MAILDATA row is deleted first. Then every file
		' directly in the attachment folder is deleted, but not subfolders.
		Dim sql As String = <SQL>
								DELETE FROM [MAILDATA]
							</SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql)
		'添付ファイルをすべて消去
		Dim AttachFiles() As String = Directory.GetFiles(Me._attachPath)
		Dim attachF As String
		For Each attachF In AttachFiles
			DeleteAttachFile(attachF)
		Next
	End Sub

	''' <summary>
	''' 指定メール受信データの削除
	''' </summary>
	''' <param name="id">MAILDATA.ID</param>
	Public Sub Delete(ByVal id As String)
		Dim params() As Database.Parameter = {New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, id)}
		Dim sql As String = <SQL>
								SELECT [ATTACH] FROM [MAILDATA] WHERE [ID] = @ID
							</SQL>.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = Me._db.Read(sql, params)
			For Each row As DataRow In dt.Rows
				' ATTACH holds "path;name" pairs, so every other entry is a saved file.
				Dim attachFiles() As String = row("ATTACH").ToString().Split(";"c)
				For i As Integer = 0 To attachFiles.Length - 2 Step 2
					DeleteAttachFile(attachFiles(i))
				Next
			Next
		End Using
		sql = <SQL>
				DELETE FROM [MAILDATA] WHERE [ID] = @ID
			</SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql, params)
	End Sub

	''' <summary>
	''' 指定日数より前に受信したメール受信データの削除
	''' </summary>
	''' <param name="days">残す日数</param>
	Public Sub Delete(ByVal days As Integer)
		Dim params() As Database.Parameter = {New Database.Parameter("@RECV_DATE", Database.ParameterTypeKind.Datetime, Date.Today.AddDays(-days))}
		Dim sql As String = <SQL>
								SELECT [ID] FROM [MAILDATA] WHERE [RECV_DATE] &lt; @RECV_DATE
							</SQL>.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = Me._db.Read(sql, params)
			For Each row As DataRow In dt.Rows
				Delete(row("ID").ToString())
			Next
		End Using
	End Sub

	''' <summary>
	''' 仕訳状態の更新
	''' </summary>
	Public Sub UpdateSiwakeFlg(ByVal id As String, ByVal flag As JrnlFlgKind)
		Dim params() As Database.Parameter = { _
			New Database.Parameter("@JRNL_FLG", Database.ParameterTypeKind.Smallint, CType(flag, Int16)), _
			New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, id)}
		Dim sql As String = <SQL>
								UPDATE [MAILDATA] SET [JRNL_FLG] = @JRNL_FLG WHERE [ID] = @ID
							</SQL>.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql, params)
	End Sub

	''' <summary>
	''' 添付ファイルの削除
	''' </summary>
	Private Sub DeleteAttachFile(ByVal fileName As String)

		' A file that fails is skipped so the rest still go. Files bypass the recycle bin. FileIO's
		' own DeleteFile, since Mono's My.Computer.FileSystem.DeleteFile with these options deletes
		' a directory of that name instead.
		Try
			FileIO.FileSystem.DeleteFile(fileName, _
							FileIO.UIOption.OnlyErrorDialogs, _
							FileIO.RecycleOption.DeletePermanently)
		Catch
		End Try

	End Sub

End Class
