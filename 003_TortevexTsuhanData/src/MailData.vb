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
	''' 添付ファイルの削除
	''' </summary>
	Private Sub DeleteAttachFile(ByVal fileName As String)

		' A file that fails is skipped so the rest still go. Files bypass the recycle bin.
		Try
			My.Computer.FileSystem.DeleteFile(fileName, _
							FileIO.UIOption.OnlyErrorDialogs, _
							FileIO.RecycleOption.DeletePermanently)
		Catch
		End Try

	End Sub

End Class
