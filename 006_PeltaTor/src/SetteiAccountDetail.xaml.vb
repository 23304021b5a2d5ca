' Edits one mail account row of the ACCOUNT table in a WPF window. The caller passes a Database to
' the constructor and sets AccountId. On Loaded the form is reset to defaults and then filled from
' the row with that ID, if there is one. Control events keep dependent fields in step: the SSL
' checkboxes swap default ports, blank ports revert to defaults, and the delete-after-days option
' proposes a day count averaged over the table. The entry button strips control characters, checks
' the fields the selected mode requires, then inserts or updates the row depending on whether the
' ID already exists.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Windows.Markup
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Public Class SetteiAccountDetail

	''' <summary>データベースクラス</summary>
	Private _db As Database = Nothing
	''' <summary>画面に表示されているアカウントID</summary>
	Private _accountId As String = String.Empty

	''' <summary>
	''' Default ports are written into the port boxes on reset and when a port box is left blank.
	''' Toggling an SSL checkbox also writes them: checking switches to 995 or 465, and unchecking
	''' goes back to 110 or 25.
	''' </summary>
	Private Const POP3_DEFAULT_PORT As Integer = 110
	Private Const SMTP_DEFAULT_PORT As Integer = 25
	Private Const POP3S_DEFAULT_PORT As Integer = 995
	Private Const SMTPS_DEFAULT_PORT As Integer = 465
	''' <summary>
	''' Day count used when delete-after-days is chosen and the table average yields nothing.
	''' </summary>
	Private Const EXPIREDAYS_DEFAULT_VALUE As Integer = 7

	''' <summary>
	''' アカウントID(設定されたら、アカウントIDを元にレコードを取得、表示する)
	''' </summary>
	''' <value></value>
	''' <returns></returns>
	''' <remarks></remarks>
	Public WriteOnly Property AccountId As String
		Set(ByVal value As String)
			' The ID is only stored here. Display reads it on Loaded, so it must be set before the
			' window is shown. Updatedata uses it as the key for both the existence check and the
			' write.
			_accountId = value
			Me.Title = "接続設定(" & value & ")"
		End Set
	End Property
	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="db"></param>
	''' <remarks></remarks>
	Public Sub New(ByRef db As Database)
		MyBase.New()
		InitializeComponent()
		' Kept for the window's lifetime; every query and the final write go through this
		' instance.
		_db = db
	End Sub

	''' <summary>
	''' 初期処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub SetteiAccountDetail_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		' Defaults are applied first, so when no row matches, the form keeps these values and a
		' later save inserts a new row.
		Call InitialScreen()
		'データベースから値を取得して、画面に表示
		Call Display()
		'最初にフォーカスを取得するコントロールを設定
		Keyboard.Focus(txtRecvAddr)
	End Sub
	''' <summary>
	''' 初期処理
	''' </summary>
	''' <remarks></remarks>
	Private Sub InitialScreen()
		optModeAll.IsChecked = True 'すべてチェック
		txtRecvAddr.Clear()
		txtSendAddr.Clear()
		txtSimei.Clear()
		txtPop3Server.Clear()
		chkPopOverSsl.IsChecked = False
		txtPop3Port.Text = POP3_DEFAULT_PORT.ToString()
		txtSmtpServer.Clear()
		chkSmtpOverSsl.IsChecked = False
		txtSmtpPort.Text = SMTP_DEFAULT_PORT.ToString()
		txtPop3LoginName.Clear()
		txtPop3Password.Clear()
		txtSmtpLoginName.Clear()
		txtSmtpPassword.Clear()
		chkPOPbeforeSMTP.IsChecked = False
		chkSMTPAuth.IsChecked = False
		chkNoCheckUidl.IsChecked = False 'UIDL有り
		' Checking optNoDelete raises optDeleteGroupChecked, which clears and disables the
		' day-count box, so that box needs no separate reset here.
		optNoDelete.IsChecked = True 'メール消さない
	End Sub


	''' <summary>
	''' 取得した行の値を画面に表示する
	''' </summary>
	''' <remarks></remarks>
	Private Sub Display()
		Dim sql As String
		Dim tbl As DataTable
		Dim dr As DataRow
		Dim w As XNamespace
		Dim tagName As XName

		' The SQL text is added to an empty XElement and read back through Value. Tabs then become
		' spaces and outer whitespace is trimmed, which turns the indented literal into one query
		' string.
		w = XNamespace.Get("")
		tagName = w.GetName("SQL")
		Dim cur As Cursor = Me.Cursor
		Try
			Me.Cursor = Cursors.Wait	' カーソルを砂時計に

			'スクリプト
			Dim root = New XElement(tagName)
			Call root.Add("
				SELECT
					*
				FROM [ACCOUNT]
				WHERE [ACCOUNT_ID] = '" & _db.Escape(_accountId) & "'
			 ")
			sql = root.Value.Trim.Replace(vbTab, " ")
			tbl = _db.Read(sql)
			Try
				' With no matching row the inner Try is left early; its Finally still disposes the
				' table, and the defaults from InitialScreen remain.
				If (0 < tbl.Rows.Count) Then
					dr = tbl.Rows.Item(0)
				Else
					Exit Try
				End If
				' MODE is matched against AccountMode; a value matching none of the cases leaves
				' the mode option set by InitialScreen.
				Select Case EmptyToZeroI(dr("MODE").ToString())
					Case AccountMode.POP3SMTP
						optModeAll.IsChecked = True
					Case AccountMode.POP3Only
						optModeRecv.IsChecked = True
					Case AccountMode.SMTPOnly
						optModeSend.IsChecked = True
				End Select
				txtRecvAddr.Text = NullToEmpty(dr("MAIL_ID").ToString())
				txtSendAddr.Text = NullToEmpty(dr("SENDMAIL_ID").ToString())
				txtSimei.Text = NullToEmpty(dr("SIMEI").ToString())
				txtPop3Server.Text = NullToEmpty(dr("POP3_SERVER").ToString())
				' Checking the SSL box raises chkPopOverSsl_Checked, which overwrites the port
				' with 995. The stored POP3_PORT is assigned only afterwards, so the saved value
				' wins; swapping these steps would replace stored ports with defaults.
				If (EmptyToZeroI(dr("POP_OVER_SSL").ToString()) <> 0) Then
					chkPopOverSsl.IsChecked = True
				Else
					chkPopOverSsl.IsChecked = False
				End If
				txtPop3Port.Text = NullToEmpty(dr("POP3_PORT").ToString())
				txtSmtpServer.Text = NullToEmpty(dr("SMTP_SERVER").ToString())
				' Same ordering as POP3: the Checked handler writes 465 first, and the stored
				' SMTP_PORT then replaces it.
				If (EmptyToZeroI(dr("SMTP_OVER_SSL").ToString()) <> 0) Then
					chkSmtpOverSsl.IsChecked = True
				Else
					chkSmtpOverSsl.IsChecked = False
				End If
				txtSmtpPort.Text = NullToEmpty(dr("SMTP_PORT").ToString())
				txtPop3LoginName.Text = NullToEmpty(dr("LOGIN_NAME").ToString())
				txtPop3Password.Password = NullToEmpty(dr("PASSWD").ToString())
				txtSmtpLoginName.Text = NullToEmpty(dr("SMTP_USER").ToString())
				txtSmtpPassword.Password = NullToEmpty(dr("SMTP_PASSWD").ToString())
				chkPOPbeforeSMTP.IsChecked = If(EmptyToZeroI(dr("POP_BEFORE_SMTP").ToString()) = 0, False, True)
				chkSMTPAuth.IsChecked = If(EmptyToZeroI(dr("SMTP_AUTH").ToString()) = 0, False, True)
				' UIDL_CHECK is inverted relative to the checkbox: a stored 0 ticks the no-check
				' box, and Updatedata writes the inverse back.
				chkNoCheckUidl.IsChecked = If(EmptyToZeroI(dr("UIDL_CHECK").ToString()) = 0, True, False)
				' EXPIRE 0 keeps mail, 1 deletes it, and 2 deletes after a number of days.
				' Checking optDeleteDays fires optDeleteGroupChecked, which enables the box and
				' fills it with the table average. EXPIRE_DAY is written over that afterwards, so
				' the stored day count is what appears.
				Select Case EmptyToZeroI(dr("EXPIRE").ToString())
					Case 0
						optNoDelete.IsChecked = True
					Case 1
						optDelete.IsChecked = True
					Case 2
						optDeleteDays.IsChecked = True
						txtExpireDays.Text = NullToEmpty(dr("EXPIRE_DAY").ToString())
				End Select
			Finally
				If Not tbl Is Nothing Then
					tbl.Dispose()
				End If
			End Try

		Catch excp As Exception
			' エラーメッセージを表示する
			MessageBoxEx.Show(Me, excp.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = cur		'ｶｰｿﾙを戻す
		End Try
	End Sub
	''' <summary>
	''' 受信メールアドレスがLostFocusになった時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub txtRecvAddr_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtRecvAddr.LostFocus
		' Copies the receive address into the send address only while the send box is blank, so a
		' send address the user typed is never overwritten.
		If String.IsNullOrWhiteSpace(txtSendAddr.Text) Then
			txtSendAddr.Text = txtRecvAddr.Text
		End If
	End Sub

	''' <summary>
	''' POP3サーバーがLostFocusになった時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub txtPop3Server_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtPop3Server.LostFocus
		' Same rule for servers: the POP3 host is proposed as SMTP host only when the SMTP box is
		' blank.
		If String.IsNullOrWhiteSpace(txtSmtpServer.Text) Then
			txtSmtpServer.Text = txtPop3Server.Text
		End If
	End Sub

	''' <summary>
	''' POP3ポートがLostFocusになった時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub txtPop3Port_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtPop3Port.LostFocus
		' A blank port box reverts to 110 on leaving it; a non-numeric entry is left as typed.
		If String.IsNullOrWhiteSpace(txtPop3Port.Text) Then
			txtPop3Port.Text = POP3_DEFAULT_PORT.ToString()
		End If
	End Sub
	''' <summary>
	''' SMTPポートがLostFocusになった時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub txtSmtpPort_LostFocus(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles txtSmtpPort.LostFocus
		' A blank SMTP port reverts to 25 in the same way.
		If String.IsNullOrWhiteSpace(txtSmtpPort.Text) Then
			txtSmtpPort.Text = SMTP_DEFAULT_PORT.ToString()
		End If
	End Sub

	''' <summary>
	''' メールを消すをクリックした時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub optDeleteGroupChecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles optNoDelete.Checked, optDelete.Checked, optDeleteDays.Checked
		' All three delete options share this handler; the sender's Name tells which one became
		' checked.
		Dim rb As RadioButton = DirectCast(sender, RadioButton)
		If (String.Compare(rb.Name, optNoDelete.Name) = 0 Or String.Compare(rb.Name, optDelete.Name) = 0) Then
			' Keep and delete-always need no day count, so the box is emptied and disabled.
			txtExpireDays.Clear()
			txtExpireDays.IsEnabled = False
		ElseIf (String.Compare(rb.Name, optDeleteDays.Name) = 0) Then
			txtExpireDays.IsEnabled = True
			' Any value already in the box is replaced by the table average; the default of 7
			' applies only when that query gives an empty result.
			Call GetExpireDaysFromOtherAccount()
			If (String.IsNullOrWhiteSpace(txtExpireDays.Text)) Then
				txtExpireDays.Text = EXPIREDAYS_DEFAULT_VALUE.ToString()
			End If
		End If
	End Sub
	''' <summary>
	''' Averages EXPIRE_DAY over every account with a positive value, including the one being edited
	''' if it has one; stored values 3 and 9 put 6 in the box. With no positive rows AVG returns
	''' NULL, which DBNull.ToString turns into an empty string, leaving the box blank for the
	''' caller's default.
	''' </summary>
	Private Sub GetExpireDaysFromOtherAccount()
		Dim w As XNamespace
		Dim tagName As XName
		w = XNamespace.Get("")
		tagName = w.GetName("SQL")
		Dim root = New XElement(tagName)
		Call root.Add("
			SELECT
				AVG(EXPIRE_DAY)
			FROM [ACCOUNT]
			WHERE EXPIRE_DAY > 0
		 ")
		Dim sql As String = root.Value.Trim.Replace(vbTab, " ")
		Dim tbl As DataTable = _db.Read(sql)
		Try
			If (0 < tbl.Rows.Count) Then
				txtExpireDays.Text = NullToEmpty(tbl.Rows.Item(0).Item(0).ToString())
			End If
		Finally
			If Not tbl Is Nothing Then
				tbl.Dispose()
			End If
		End Try
	End Sub

	''' <summary>
	''' 閉じるボタンを押した時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		' Closes without writing; edits not yet entered are discarded.
		Me.Close()
	End Sub

	''' <summary>
	''' 登録ボタンを押した時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnEntry_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEntry.Click
		' Control characters are stripped before validation, so a field holding only such
		' characters counts as blank.
		Call RemoveControlChar()
		' A failed check has already shown its message and moved focus; nothing is written and the
		' cursor is untouched.
		If CheckEntry() = False Then Exit Sub

		Dim cur As Cursor = Me.Cursor
		Try
			Me.Cursor = Cursors.Wait	' カーソルを砂時計に
			' Any database error is shown in a message box, and the window stays open with the
			' user's input intact.
			Call Updatedata()
		Catch excp As Exception
			' エラーメッセージを表示する
			MessageBoxEx.Show(Me, excp.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = cur		'ｶｰｿﾙを戻す
		End Try
	End Sub

	''' <summary>
	''' 登録前のチェック
	''' </summary>
	''' <remarks></remarks>
	Private Function CheckEntry() As Boolean
		' Rules run in screen order, and the first failure wins and focuses its field. Receive
		' fields are required in all-mode and receive-only mode, send fields in all-mode and
		' send-only mode; in send-only mode, for example, a blank receive address passes. The name
		' and the SMTP login fields are checked by no rule.
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtRecvAddr.Text) Then
			MessageBoxEx.Show(Me, "受信メールアドレスを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtRecvAddr)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeSend.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtSendAddr.Text) Then
			MessageBoxEx.Show(Me, "送信メールアドレスを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtSendAddr)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtPop3Server.Text) Then
			MessageBoxEx.Show(Me, "POP3(受信)メールサーバーを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtPop3Server)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtPop3Port.Text) Then
			MessageBoxEx.Show(Me, "POP3(受信)ポート番号を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtPop3Port)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeSend.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtSmtpServer.Text) Then
			MessageBoxEx.Show(Me, "SMTP(送信)メールサーバーを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtSmtpServer)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeSend.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtSmtpPort.Text) Then
			MessageBoxEx.Show(Me, "SMTP(送信)ポート番号を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtSmtpPort)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtPop3LoginName.Text) Then
			MessageBoxEx.Show(Me, "受信アカウントを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtPop3LoginName)
			Return False
		End If
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso String.IsNullOrWhiteSpace(txtPop3Password.Password) Then
			MessageBoxEx.Show(Me, "受信パスワードを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtPop3Password)
			Return False
		End If
		' The day count is required only when receiving is active and delete-after-days is
		' selected; its content is not checked to be numeric.
		If (optModeAll.IsChecked = True OrElse optModeRecv.IsChecked = True) AndAlso optDeleteDays.IsChecked = True AndAlso String.IsNullOrWhiteSpace(txtExpireDays.Text) Then
			MessageBoxEx.Show(Me, "何日後に削除するかを入力して下さい。。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Keyboard.Focus(txtExpireDays)
			Return False
		End If

		Return True
	End Function
	''' <summary>
	''' すべてのテキスト項目のコントロールコードを削除する
	''' </summary>
	''' <remarks></remarks>
	Private Sub RemoveControlChar()

		' Every text and password field later written by Updatedata passes through here; password
		' boxes are cleaned through their Password property.
		txtRecvAddr.Text = StringLib.RemoveControlChar(txtRecvAddr.Text)
		txtSendAddr.Text = StringLib.RemoveControlChar(txtSendAddr.Text)
		txtSimei.Text = StringLib.RemoveControlChar(txtSimei.Text)
		txtPop3Server.Text = StringLib.RemoveControlChar(txtPop3Server.Text)
		txtPop3Port.Text = StringLib.RemoveControlChar(txtPop3Port.Text)
		txtSmtpServer.Text = StringLib.RemoveControlChar(txtSmtpServer.Text)
		txtSmtpPort.Text = StringLib.RemoveControlChar(txtSmtpPort.Text)
		txtPop3LoginName.Text = StringLib.RemoveControlChar(txtPop3LoginName.Text)
		txtPop3Password.Password = StringLib.RemoveControlChar(txtPop3Password.Password)
		txtSmtpLoginName.Text = StringLib.RemoveControlChar(txtSmtpLoginName.Text)
		txtSmtpPassword.Password = StringLib.RemoveControlChar(txtSmtpPassword.Password)
		txtExpireDays.Text = StringLib.RemoveControlChar(txtExpireDays.Text)

	End Sub

	''' <summary>
	''' データベースを更新する
	''' </summary>
	''' <remarks></remarks>
	Private Sub Updatedata()
		Dim w As XNamespace
		Dim tagName As XName
		w = XNamespace.Get("")
		tagName = w.GetName("SQL")
		'スクリプト
		Dim isInsert As Boolean = True
		' This query only tests whether a row with this ID exists; that alone decides between
		' INSERT and UPDATE.
		Dim root = New XElement(tagName)
		Call root.Add("
			SELECT
				1
			FROM [ACCOUNT]
			WHERE [ACCOUNT_ID] = '" & _db.Escape(_accountId) & "'
		 ")
		Dim sql As String = root.Value.Replace(vbTab, " ")
		Dim tbl As DataTable = _db.Read(sql)
		Try
			If (0 < tbl.Rows.Count) Then
				isInsert = False
			End If
		Finally
			If Not tbl Is Nothing Then
				tbl.Dispose()
			End If
		End Try
		' A new row is always created with ENABLED = 1, while the UPDATE branch leaves ENABLED as
		' stored. Option groups map to 0/1/2 in the order all/receive/send and
		' keep/delete/delete-after-days; the expiry mapping matches the cases Display reads.
		If (isInsert) Then
			root = New XElement(tagName)
			Call root.Add("
				INSERT INTO [ACCOUNT](
					[ACCOUNT_ID]
					,[ENABLED]
					,[MODE]
					,[MAIL_ID]
					,[SENDMAIL_ID]
					,[SIMEI]
					,[POP3_SERVER]
					,[POP3_PORT]
					,[SMTP_SERVER]
					,[SMTP_PORT]
					,[LOGIN_NAME]
					,[PASSWD]
					,[SMTP_USER]
					,[SMTP_PASSWD]
					,[EXPIRE]
					,[EXPIRE_DAY]
					,[POP_BEFORE_SMTP]
					,[SMTP_AUTH]
					,[UIDL_CHECK]
					,[POP_OVER_SSL]
					,[SMTP_OVER_SSL]
				)VALUES(
					'" & _db.Escape(_accountId) & "'
					,1
					," & If(optModeAll.IsChecked = True, 0, If(optModeRecv.IsChecked = True, 1, 2)) & "
					,'" & _db.Escape(txtRecvAddr.Text) & "'
					,'" & _db.Escape(txtSendAddr.Text) & "'
					,'" & _db.Escape(txtSimei.Text) & "'
					,'" & _db.Escape(txtPop3Server.Text) & "'
					," & EmptyToZeroI(txtPop3Port.Text) & "
					,'" & _db.Escape(txtSmtpServer.Text) & "'
					," & EmptyToZeroL(txtSmtpPort.Text) & "
					,'" & _db.Escape(txtPop3LoginName.Text) & "'
					,'" & _db.Escape(txtPop3Password.Password) & "'
					,'" & _db.Escape(txtSmtpLoginName.Text) & "'
					,'" & _db.Escape(txtSmtpPassword.Password) & "'
					," & If(optNoDelete.IsChecked = True, 0, If(optDelete.IsChecked = True, 1, 2)) & "
					," & EmptyToZeroI(txtExpireDays.Text) & "
					," & If(chkPOPbeforeSMTP.IsChecked = True, 1, 0) & "
					," & If(chkSMTPAuth.IsChecked = True, 1, 0) & "
					," & If(chkNoCheckUidl.IsChecked = True, 0, 1) & "
					," & If(chkPopOverSsl.IsChecked = True, 1, 0) & "
					," & If(chkSmtpOverSsl.IsChecked = True, 1, 0) & "
				  )
			 ")
			sql = root.Value.Trim.Replace(vbTab, " ")
		Else
			root = New XElement(tagName)
			Call root.Add("
				UPDATE [ACCOUNT] SET
					[MODE] = " & If(optModeAll.IsChecked = True, 0, If(optModeRecv.IsChecked = True, 1, 2)) & "
					,[MAIL_ID] = '" & _db.Escape(txtRecvAddr.Text) & "'
					,[SENDMAIL_ID] = '" & _db.Escape(txtSendAddr.Text) & "'
					,[SIMEI] = '" & _db.Escape(txtSimei.Text) & "'
					,[POP3_SERVER] = '" & _db.Escape(txtPop3Server.Text) & "'
					,[POP3_PORT] = " & EmptyToZeroI(txtPop3Port.Text) & "
					,[SMTP_SERVER] = '" & _db.Escape(txtSmtpServer.Text) & "'
					,[SMTP_PORT] = " & EmptyToZeroL(txtSmtpPort.Text) & "
					,[LOGIN_NAME] = '" & _db.Escape(txtPop3LoginName.Text) & "'
					,[PASSWD] = '" & _db.Escape(txtPop3Password.Password) & "'
					,[SMTP_USER] = '" & _db.Escape(txtSmtpLoginName.Text) & "'
					,[SMTP_PASSWD] = '" & _db.Escape(txtSmtpPassword.Password) & "'
					,[EXPIRE] = " & If(optNoDelete.IsChecked = True, 0, If(optDelete.IsChecked = True, 1, 2)) & "
					,[EXPIRE_DAY] = " & EmptyToZeroI(txtExpireDays.Text) & "
					,[POP_BEFORE_SMTP] = " & If(chkPOPbeforeSMTP.IsChecked = True, 1, 0) & "
					,[SMTP_AUTH] = " & If(chkSMTPAuth.IsChecked = True, 1, 0) & "
					,[UIDL_CHECK] = " & If(chkNoCheckUidl.IsChecked = True, 0, 1) & "
					,[POP_OVER_SSL] = " & If(chkPopOverSsl.IsChecked = True, 1, 0) & "
					,[SMTP_OVER_SSL] = " & If(chkSmtpOverSsl.IsChecked = True, 1, 0) & "
				WHERE [ACCOUNT_ID] = '" & _db.Escape(_accountId) & "'
			 ")
			sql = root.Value.Trim.Replace(vbTab, " ")
		End If
		' Runs whichever statement was built; errors propagate to btnEntry_Click.
		_db.Execute(sql)
	End Sub

	''' <summary>
	''' ChkPopOverSslチェックボックスチェックした時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub chkPopOverSsl_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkPopOverSsl.Checked
		' Whenever the box becomes checked, by the user or by Display, the port is replaced with
		' 995, even if a custom port was typed.
		txtPop3Port.Text = POP3S_DEFAULT_PORT.ToString()
	End Sub
	''' <summary>
	''' ChkPopOverSslチェックボックスチェック解除した時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub chkPopOverSsl_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkPopOverSsl.Unchecked
		' Unchecking restores 110 and discards any custom port.
		txtPop3Port.Text = POP3_DEFAULT_PORT.ToString()
	End Sub
	''' <summary>
	''' chkSmtpOverSslチェックボックスチェックした時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub chkSmtpOverSsl_Checked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkSmtpOverSsl.Checked
		' Same pattern for SMTP: 465 on check, 25 on uncheck.
		txtSmtpPort.Text = SMTPS_DEFAULT_PORT.ToString()
	End Sub
	''' <summary>
	''' chkSmtpOverSslチェックボックスチェック解除した時の処理
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub chkSmtpOverSsl_Unchecked(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles chkSmtpOverSsl.Unchecked
		txtSmtpPort.Text = SMTP_DEFAULT_PORT.ToString()
	End Sub

	''' <summary>
	''' SourceInitializedイベント
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub SetteiAccountDetail_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
		' SourceInitialized fires once the window's native handle exists, before Loaded; scaling
		' is delegated to CommonClass.WindowScale.
		CommonClass.WindowScale(Me)
	End Sub
End Class
