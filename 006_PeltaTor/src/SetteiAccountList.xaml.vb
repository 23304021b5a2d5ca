' Lists the rows of the ACCOUNT table in a grid and lets the user add, edit, enable or disable,
' and delete accounts. On load, a SELECT turns the numeric MODE and ENABLED columns into display
' text, and the resulting table is bound to grdList's DataContext. Add, edit and row double-click
' all open the modal detail window through DisplayDetail, which reloads the whole list when that
' window closes. Toggling and deleting write to the database and then patch the bound DataTable in
' place, with no reload. Every query goes through the Database object handed in by the
' constructor.
Option Explicit On
Option Strict On

Imports System.Windows
Imports System.Windows.Input

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Public Class SetteiAccountList
	'データベースオブジェクト
	Private _db As Database = Nothing
	''' <summary>
	''' Marks shown in the ENABLEDFLG column. They are used both in the SELECT and when the toggle
	''' patches a row, so the grid shows the same mark either way.
	''' </summary>
	Private Const ENABLEDFLG_OK As String = "○"
	Private Const ENABLEDFLG_NG As String = "×"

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
	Private Sub SetteiAccountList_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded

		' 一覧を設定する 
		DisplayList()
	End Sub

	''' <summary>
	'''  一覧を設定する
	''' </summary>
	Private Sub DisplayList()

		Dim cursor_ As System.Windows.Input.Cursor
		Dim sSql As String

		' An empty namespace keeps the element name a plain "SQL". The element only carries the
		' query text.
		Dim sqlXml As XNamespace = XNamespace.Get("")

		'カーソルを変更
		cursor_ = Me.Cursor
		Me.Cursor = Cursors.Wait

		' Value joins the text pieces with the inlined enum integers and the escaped marks, then
		' Trim and the tab replacement flatten the layout. A MODE that matches none of the three
		' enum values gives a NULL MODETITLE.
		sSql = New XElement(sqlXml + "SQL",
			"
			SELECT
				[ACCOUNT_ID]
				,[POP3_SERVER]
				,[LOGIN_NAME]
				,[ENABLED]
				,CASE [MODE]
				 WHEN " _
					, CType(AccountMode.POP3SMTP, Integer) _
					, " THEN
					'送受信'
				 WHEN " _
					, CType(AccountMode.POP3Only, Integer) _
					, " THEN
					'受信のみ'
				 WHEN " _
					, CType(AccountMode.SMTPOnly, Integer) _
					, " THEN
					'送信のみ'
				 ELSE
					NULL
				 END AS MODETITLE
				,CASE WHEN [ENABLED] <> 0 THEN '" _
					, _db.Escape(ENABLEDFLG_OK) _
					, "' ELSE '" _
					, _db.Escape(ENABLEDFLG_NG) _
					, "' END AS ENABLEDFLG
			FROM [ACCOUNT]
			ORDER BY
				[ACCOUNT_ID]
		 ").Value.Trim.Replace(vbTab, " ")

		' The other handlers cast DataContext back to DataTable and SelectedItem to DataRowView,
		' so this binding must stay a DataTable.
		grdList.DataContext = _db.Read(sSql)

		'カーソルを戻す
		Me.Cursor = cursor_
	End Sub

	''' <summary>
	'''  新規作成ボタン押下時のイベントこちら
	''' </summary>
	Private Sub btnAddNew_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddNew.Click

		Dim sAccountName As String = String.Empty

		' The prompt repeats until the name is blank or at most 50 characters. A 51-character name
		' shows the warning and asks again, while Cancel or a blank entry leaves without opening
		' the detail window.
		Do
			sAccountName = InputBox("作成するアカウント名を入力してください。", Me.Title, "").Trim
			If String.IsNullOrWhiteSpace(sAccountName) Then Return
			If sAccountName.Length <= 50 Then Exit Do
			MessageBoxEx.Show(Me, "アカウント名は50文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
		Loop

		DisplayDetail(sAccountName)
	End Sub

	''' <summary>
	'''  変更ボタン押下時のイベントこちら
	''' </summary>
	Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEdit.Click
		Dim record As DataRowView = CType(grdList.SelectedItem, DataRowView)
		'データがない場合
		If record Is Nothing Then Return

		DisplayDetail(StringLib.NullToEmpty(record.Item("ACCOUNT_ID").ToString))
	End Sub

	''' <summary>
	'''  閉じるボタン押下時のイベントこちら
	''' </summary>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	'''  有効/無効切り替えボタン押下時のイベントこちら
	''' </summary>
	Private Sub btnChangeEnabled_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnChangeEnabled.Click

		Dim record As DataRowView = CType(grdList.SelectedItem, DataRowView)
		If record Is Nothing Then Return

		Dim iEnabled As Integer
		' Inverts the current state. A row holding 1 becomes ENABLED.Disabled, and an empty value
		' counts as 0, so that row becomes Enabled.
		If (StringLib.EmptyToZeroI(record.Item("ENABLED").ToString) <> 0) Then
			iEnabled = ENABLED.Disabled
		Else
			iEnabled = ENABLED.Enabled
		End If

		Dim sSql As String
		Dim sqlXml As XNamespace = XNamespace.Get("")

		sSql = New XElement(sqlXml + "SQL",
			"
			UPDATE [ACCOUNT] SET
				[ENABLED] = ", iEnabled, "
			WHERE [ACCOUNT_ID] = '", _db.Escape(StringLib.NullToEmpty(record.Item("ACCOUNT_ID").ToString)), "'
		 ").Value.Trim.Replace(vbTab, " ")

		' After the UPDATE, the row's ENABLED and ENABLEDFLG cells are set directly, so the grid
		' changes without a requery.
		_db.Execute(sSql)
		record.Item("ENABLED") = iEnabled
		record.Item("ENABLEDFLG") = If(iEnabled <> ENABLED.Disabled, ENABLEDFLG_OK, ENABLEDFLG_NG)
	End Sub

	''' <summary>
	'''  行ダブルクリック
	''' </summary>
	Private Sub Row_DoubleClick(ByVal sender As System.Object, ByVal e As MouseEventArgs)

		Dim record As DataRowView = CType(grdList.SelectedItem, DataRowView)
		'データがない場合
		If record Is Nothing Then Return

		DisplayDetail(StringLib.NullToEmpty(record.Item("ACCOUNT_ID").ToString))
	End Sub

	''' <summary>
	'''  詳細画面の表示
	'''  </summary>
	'''  <param name="accountId">アカウントID</param>
	Private Sub DisplayDetail(ByVal accountId As String)
		' ShowDialog blocks until the detail window closes. The following DisplayList then picks
		' up whatever that window saved.
		Dim dtlWin As New SetteiAccountDetail(_db)
		dtlWin.AccountId = accountId
		dtlWin.Owner = Me
		dtlWin.ShowDialog()
		DisplayList()
	End Sub

	''' <summary>
	'''  削除ボタンをクリック
	''' </summary>
	Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click

		Dim record As DataRowView = CType(grdList.SelectedItem, DataRowView)
		If record Is Nothing Then Return
		Dim sAccountId As String = StringLib.NullToEmpty(record.Item("ACCOUNT_ID").ToString)

		' The account "_main" is refused by an exact, case-sensitive match before any confirmation
		' is asked.
		If (String.Compare(sAccountId, "_main") = 0) Then
			MessageBoxEx.Show(Me, sAccountId & " は削除できません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
			Return
		End If

		' No is the default button, so only an explicit Yes goes on.
		If MessageBoxEx.Show(Me, sAccountId & " を削除しますか？", _
				   Me.Title, _
				   MessageBoxButton.YesNo, _
				   MessageBoxImage.Question, _
				   MessageBoxResult.No) _
				  <> MessageBoxResult.Yes Then
			Return
		End If

		' Deletion is blocked while any SENDTMPL row still refers to the account.
		If IsUseAccount(sAccountId) Then
			MessageBoxEx.Show(Me, sAccountId & " は使用されています", _
				   Me.Title, _
				   MessageBoxButton.OK, _
				   MessageBoxImage.Information)
			Return
		End If

		Dim cursor_ As System.Windows.Input.Cursor
		cursor_ = Me.Cursor

		Try
			Me.Cursor = Cursors.Wait
			Dim Account As New Account(_db)
			Account.Delete(StringLib.NullToEmpty(record.Item("ACCOUNT_ID").ToString))

			' The bound row is removed only after Delete returns. If Delete throws, the error
			' message is shown and the row stays in the grid.
			CType(grdList.DataContext, DataTable).Rows.Remove(record.Row)
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = cursor_
		End Try
	End Sub

	''' <summary>
	'''  アカウント使用されているか
	''' </summary>
	Private Function IsUseAccount(ByVal accountId As String) As Boolean
		Dim sSql As String
		Dim sqlXml As XNamespace = XNamespace.Get("")

		sSql = New XElement(sqlXml + "SQL",
			"
			SELECT
				1
			FROM [SENDTMPL]
			WHERE [ACCOUNT_ID] = '" _
				, _db.Escape(accountId) _
				, "'
		 ").Value.Trim.Replace(vbTab, " ")

		' One or more matching rows means the account is in use.
		Using dtSend As DataTable = _db.Read(sSql)
			Return (0 < dtSend.Rows.Count)
		End Using
	End Function

	''' <summary>
	'''  高DPIに対応する
	''' </summary>
	Private Sub SetteiAccountList_SourceInitialized(sender As Object, e As System.EventArgs) Handles MyBase.SourceInitialized
		' Runs once the window's source is initialized, before the window is first shown.
		CommonClass.WindowScale(Me)
	End Sub
End Class
