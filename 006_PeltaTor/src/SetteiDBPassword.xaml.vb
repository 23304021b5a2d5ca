Option Explicit On
Option Strict On

Imports System.Windows
Imports System.Windows.Input

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

''' <summary>
''' Dialog that sets or removes the password on the data file opened through the Database passed in.
''' When the set button is pressed, CheckEntry trims and validates the input. The data file is then
''' copied to a temp file, the password is applied through the session, and the value is stored in
''' settings under "UserId", encrypted by modBf unless it is empty. If any step throws, the copy is
''' written back over the data file and the error is shown, and the temp file is deleted either way.
''' IsCancel stays True unless the whole sequence completes, so the caller can read it after the
''' window closes.
''' </summary>
Public Class SetteiDBPassword
	'データベースオブジェクト
	Private _db As Database = Nothing
	'パスワードの最大桁数
	Private Const PASSWD_MAX_LENGTH As Integer = 40
	'中断/完了フラグ
	Private _isCancel As Boolean = True

	''' <summary>
	'''  キャンセルフラグ
	''' </summary>
	Public ReadOnly Property IsCancel() As Boolean
		Get
			' Stays True unless btnSet_Click finishes without an exception, so closing through
			' btnClose or the window frame reports a cancel.
			Return _isCancel
		End Get
	End Property

	''' <summary>
	'''  コンストラクタ
	''' </summary>
	Public Sub New(ByRef db As Database)

		' この呼び出しは、デザイナーで必要です。
		Me.InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_db = db
	End Sub

	''' <summary>
	'''  ロード時
	''' </summary>
	Private Sub SetteiDBPassword_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
		InitialScreen()
	End Sub

	''' <summary>
	'''  初期表示
	''' </summary>
	Private Sub InitialScreen()
		' Format with an empty format string gives the limit as plain digits, so the text reads
		' "40".
		lblComment.Content = "新しく設定するパスワードを入力してください。(半角英数字" & Format(PASSWD_MAX_LENGTH, "") & "文字まで)" & vbCrLf & _
						  vbCrLf & _
						  "＊注意＊" & vbCrLf & _
						  "パスワードを設定されますと弊社でも解除できなくなりますので、管理には十分ご注意下さい。" & vbCrLf & _
						  "また、復元対象データファイルに設定されたパスワードと復元時に設定されてるパスワードが異なる場合、過去のパスワード入力が必要になりますのでご注意下さい。"
	End Sub

	''' <summary>
	'''  閉じるボタン押下時のイベントこちら
	''' </summary>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	'''  パスワードを設定
	''' </summary>
	Private Sub btnSet_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSet.Click

		'入力チェック
		If Not CheckEntry() Then
			Keyboard.Focus(txtPassword)
			Return
		End If

		' Saved so Finally can put back the original cursor on both success and failure.
		Dim cursor_ As System.Windows.Input.Cursor = Me.Cursor
		Dim orgDataFile As String = String.Empty
		Dim isOrgBackup As Boolean = False
		Try
			Me.Cursor = Cursors.Wait

			'一旦データファイルをバックアップする
			orgDataFile = IO.Path.GetTempFileName
			' Copied before AddPassword so a failed change can be undone; overwrite is True
			' because GetTempFileName has already created an empty file at that path.
			IO.File.Copy(CommonClass.DataFilePath, orgDataFile, True)
			' Set only after the copy succeeds, so Catch never copies an empty temp file over the
			' data file.
			isOrgBackup = True

			CType(_db.Session, SqlCe).AddPassword(txtPassword.Password)

			'レジストリにも格納
			Dim pwd As String = String.Empty
			' An empty password is stored as an empty string rather than encrypted.
			If Not String.IsNullOrEmpty(txtPassword.Password) Then
				pwd = modBf.bfEncrypt("YOUR_DB_PASSWORD_KEY", txtPassword.Password)
			End If
			' Runs after AddPassword, so if this throws, the data file is restored even though the
			' new password had already been applied.
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, pwd, "UserId")

		Catch ex As Exception
			'バックアップに戻す
			If isOrgBackup Then
				IO.File.Copy(orgDataFile, CommonClass.DataFilePath, True)
			End If
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			' Skips the success path, so _isCancel stays True and the window stays open for
			' another try.
			Return
		Finally
			'一時ファイルの後片付け
			If IO.File.Exists(orgDataFile) Then
				' If GetTempFileName threw, orgDataFile is still empty and File.Exists returns
				' False, so nothing is deleted.
				IO.File.Delete(orgDataFile)
			End If
			Me.Cursor = cursor_

		End Try

		'正常終了
		_isCancel = False
		Me.Close()
	End Sub

	''' <summary>
	'''  入力チェック
	''' </summary>
	''' <returns>チェック結果(OK=True)</returns>
	Private Function CheckEntry() As Boolean
		' The trimmed text is written back, so the checks and the password that is set use the
		' same value.
		txtPassword.Password = txtPassword.Password.Trim
		txtConfirm.Password = txtConfirm.Password.Trim

		'バイト数を取得するクラス
		Dim lenb As New ShiftJis

		'  桁数チェック
		If PASSWD_MAX_LENGTH < lenb.LenB(txtPassword.Password) Then
			' The length from LenB is compared with 40, so 41 alphanumeric characters are rejected
			' here.
			MessageBoxEx.Show(Me, _
					   "パスワードは半角英数字で" & Format(PASSWD_MAX_LENGTH, "") & "文字までです。", _
					   Me.Title, _
					   MessageBoxButton.OK, _
					   MessageBoxImage.Exclamation)
			Return False
		End If

		'半角英数字チェック
		'  半角英数字以外が利用されている
		If (Not String.IsNullOrEmpty(txtPassword.Password)) AndAlso (Not New Text.RegularExpressions.Regex("^[0-9a-zA-Z]+$").IsMatch(txtPassword.Password)) Then
			' An empty password skips this check because it means removal, which is confirmed
			' below.
			MessageBoxEx.Show(Me, _
					   "パスワードは半角英数字で" & Format(PASSWD_MAX_LENGTH, "") & "文字までです。", _
					   Me.Title, _
					   MessageBoxButton.OK, _
					   MessageBoxImage.Exclamation)
			Return False
		End If

		'確認と異なる場合
		If (String.Compare(txtPassword.Password, txtConfirm.Password) <> 0) Then
			' String.Compare is case-sensitive here, so "Abc" and "abc" count as different.
			MessageBoxEx.Show(Me, _
					   "入力された[パスワード]と[確認]が異なっています。入力し直して下さい。", _
					   Me.Title, _
					   MessageBoxButton.OK, _
					   MessageBoxImage.Exclamation)
			' Both boxes are cleared so the user types both again.
			txtPassword.Password = String.Empty
			txtConfirm.Password = String.Empty
			Return False
		End If

		'パスワードの設定を成すが「無し」の場合、再確認する
		If String.IsNullOrEmpty(txtPassword.Password) Then
			' The default button is No, so pressing Enter keeps the current password; any answer
			' other than Yes returns False.
			If MessageBoxEx.Show(Me, _
					   "パスワードを解除しますか？", _
					   Me.Title, _
					   MessageBoxButton.YesNo, _
					   MessageBoxImage.Question, _
					   MessageBoxResult.No) _
					  <> MessageBoxResult.Yes Then
				Return False
			End If
		End If

		'終了
		Return True
	End Function

	''' <summary>
	'''  高DPIに対応する
	''' </summary>
	Private Sub SetteiDBPassword_SourceInitialized(sender As Object, e As System.EventArgs) Handles MyBase.SourceInitialized
		CommonClass.WindowScale(Me)
	End Sub

End Class
