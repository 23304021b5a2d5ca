' Shows every row of the SENDTMPL table in a grid and lets the user add, edit, copy, delete,
' enable or disable templates and reorder them. All database work goes through the shared _db
' object. Queries are built as text and read back through an XElement's Value. After each change
' the code either reloads the list with DisplayList or patches the bound DataRowView in place.
' Editing and adding both open the SetteiSendTmplDetail dialog modally and reload the list once it
' closes. Multi-statement changes run between setting Transaction to True and to False, and any
' exception triggers RollBack and an error message.
Imports System.Data
Imports System.Data.Common
Imports ExcelCreator
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class SetteiSendTmplList

	''' <summary>
	''' The Database passed in by the caller. It is used for every query here and handed on
	''' unchanged to the detail window.
	''' </summary>
	Private _db As Database = Nothing

#Region "定数定義"
	''' <summary>
	''' The two flag marks are used in two places: in the SQL that builds the ENABLEDFLG column and
	''' in the in-place update after a toggle. Both places must use the same values so reloaded and
	''' patched rows look alike.
	''' </summary>
	Private Const ENABLEDFLG_OK As String = "○"
	Private Const ENABLEDFLG_NG As String = "×"
#End Region

#Region "コンストラクタ"
	Public Sub New(ByRef db As Database)
		InitializeComponent()
		Me._db = db

	End Sub
#End Region

	Private Sub SetteiSendTmplList_Loaded(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		' The grid is filled once the window has loaded, and again after every dialog and copy.
		Call DisplayList()
	End Sub

	''' <summary>
	''' 一覧表示
	''' </summary>
	Private Sub DisplayList()
		' An element with an empty namespace and the name SQL serves only as a holder for the
		' query text.
		Dim xNameSpace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xName As System.Xml.Linq.XName = xNameSpace.GetName("SQL")

		' The current cursor is saved so it can be restored after the query.
		Dim Cursor As System.Windows.Input.Cursor = Me.Cursor
		Me.Cursor = System.Windows.Input.Cursors.Wait
		Dim xElement As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(xName)
		' DB_OR_CSV codes 1 to 5 become display labels, and any other value gives a NULL DATATYPE.
		' ENABLED is shown as the OK mark when it is nonzero, so both 1 and -1 display as enabled.
		xElement.Add(
				"
			SELECT
				[TEMPLATE_ID]
				,CASE WHEN [DB_OR_CSV] = " & 1 & " THEN
					'MS Access'
				 WHEN [DB_OR_CSV] = " & 2 & " THEN
					'CSV'
				 WHEN [DB_OR_CSV] = " & 3 & " THEN
					'MS Excel'
				 WHEN [DB_OR_CSV] = " & 4 & " THEN
					'イッツ通販'
				 WHEN [DB_OR_CSV] = " & 5 & " THEN
					'MS SQL Server'
				 ELSE
					NULL
				 END AS DATATYPE
				,CASE WHEN [ENABLED] <> 0 THEN '" & Me._db.Escape(ENABLEDFLG_OK) & "' ELSE '" & Me._db.Escape(ENABLEDFLG_NG) & "' END AS ENABLEDFLG
				,[ORD]
				,[ENABLED]
			FROM [SENDTMPL]
		 "
		)
		' Value returns the added text. Trim drops the leading and trailing line breaks, and tabs
		' become spaces.
		Dim sql As String = xElement.Value.Trim().Replace(vbTab, " ")

		Dim dt As DataTable = Me._db.Read(sql)
		Dim dv As DataView = dt.DefaultView
		' Sorting is done on the client by display order, with the ID breaking ties. Because of
		' this, changing ORD on a row (as SwapRow does) moves it in the grid without a reload.
		dv.Sort = "[ORD],[TEMPLATE_ID]"
		Me.grdList.DataContext = dv

		Me.Cursor = Cursor
	End Sub

	''' <summary>
	''' データの新規作成をする
	''' </summary>
	Private Sub btnAddNew_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnAddNew.Click
		Dim templateId As String = Nothing
		' The loop repeats until a name of 1 to 20 characters is entered. Cancel and blank input
		' both leave the method, since InputBox returns an empty string on cancel.
		Do ' ダイアログのキャンセルかボタンが「はい」になるまで繰り返される
			' ダイアログを表示する
			templateId = InputBox("作成する差込テンプレート名を入力してください。", Me.Title).Trim()

			If String.IsNullOrWhiteSpace(templateId) Then
				Exit Sub
			End If

			' 入力文字数のバリエーション
			If 20 >= templateId.Length Then
				Exit Do
			End If
			MessageBoxEx.Show(Me, "差込テンプレート名は20文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
		Loop

		' The new ID is passed to the detail dialog. Nothing is written to the table at this
		' point.
		Call DisplayDetail(templateId)
	End Sub

	''' <summary>
	''' データの編集をする
	''' </summary>
	Private Sub btnEdit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnEdit.Click
		Dim Row As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)

		If Row Is Nothing Then
			Exit Sub
		End If

		' 詳細画面を表示する
		Call DisplayDetail(StringLib.NullToEmpty(Row.Item("TEMPLATE_ID").ToString()))
	End Sub

	''' <summary>
	''' エディタ画面を閉じる
	''' </summary>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' 有効フラグ変更
	''' </summary>
	Private Sub btnChangeEnabled_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnChangeEnabled.Click
		Dim Row As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)

		If Row Is Nothing Then
			Exit Sub
		End If

		Dim enabled As Integer ' 更新対象となる有効フラグ
		' The flag is inverted: any nonzero value becomes 0, and 0 or empty becomes 1.
		If StringLib.EmptyToZeroI(Row.Item("ENABLED").ToString()) <> 0 Then
			enabled = 0
		Else
			enabled = 1
		End If

		' DB更新
		Dim xNameSpace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xName As System.Xml.Linq.XName = xNameSpace.GetName("SQL")
		Dim xElement As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(xName)
		xElement.Add(
				"
			UPDATE [SENDTMPL] SET
				[ENABLED] = " & enabled & "
			WHERE [TEMPLATE_ID] = '" & Me._db.Escape(StringLib.NullToEmpty(Row.Item("TEMPLATE_ID").ToString())) & "'
		 "
		)
		Dim sql As String = xElement.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql)
		' The bound row is updated to match the database, so the grid refreshes without running
		' DisplayList.
		Row.Item("ENABLED") = enabled
		Row.Item("ENABLEDFLG") = If(enabled <> 0, ENABLEDFLG_OK, ENABLEDFLG_NG)
	End Sub

	''' <summary>
	''' 行ダブルクリック
	''' </summary>
	Private Sub Row_DoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)
		Dim Row As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)

		If Row Is Nothing Then
			Exit Sub
		End If

		' Double-clicking a row does the same as the edit button for the selected row.
		Call DisplayDetail(StringLib.NullToEmpty(Row.Item("TEMPLATE_ID").ToString()))
	End Sub

	''' <summary>
	''' 詳細画面を表示する
	''' </summary>
	Private Sub DisplayDetail(ByVal templateId As String)
		' The dialog shares this window's Database, and ShowDialog blocks until it closes.
		Dim w As SetteiSendTmplDetail = New SetteiSendTmplDetail(_db)
		w.TemplateId = templateId
		w.Owner = Me
		w.ShowDialog()

		' The list is reloaded whatever the dialog did, so additions and edits appear.
		Call DisplayList()
	End Sub

	''' <summary>
	''' 削除
	''' </summary>
	Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDelete.Click
		Dim Row As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)

		If Row Is Nothing Then
			Exit Sub
		End If

		Dim templateId As String = StringLib.NullToEmpty(Row.Item("TEMPLATE_ID").ToString())
		' The confirmation defaults to No, and any answer other than Yes cancels.
		If MessageBoxEx.Show(Me, templateId & " を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
			Exit Sub
		End If

		Dim xnmespace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xname As System.Xml.Linq.XName = xnmespace.GetName("SQL")
		Dim xelement As System.Xml.Linq.XElement = Nothing
		Dim sql As String = Nothing
		Dim Cursor As System.Windows.Input.Cursor = Me.Cursor
		Try
			Me.Cursor = System.Windows.Input.Cursors.Wait

			Me._db.Transaction = True

			xelement = New System.Xml.Linq.XElement(xname)
			xelement.Add(
					"
				DELETE FROM [SENDTMPL]
				WHERE [TEMPLATE_ID] = '" & Me._db.Escape(templateId) & "'
			 "
			)
			sql = xelement.Value.Trim().Replace(vbTab, " ")
			Me._db.Execute(sql)
			' After the database delete, the row is removed from the table behind the grid instead
			' of reloading. This happens before Transaction is set back to False, so a failure
			' here also rolls back the delete.
			CType(Me.grdList.DataContext, DataView).Table.Rows.Remove(Row.Row)

			Me._db.Transaction = False

		Catch ex As Exception
			Me._db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = Cursor
		End Try
	End Sub

	''' <summary>
	''' コピー
	''' </summary>
	Private Sub btnCopy_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnCopy.Click
		Dim Row As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)

		If Row Is Nothing Then
			Exit Sub
		End If

		Dim srcTemplateId As String = StringLib.NullToEmpty(Row.Item("TEMPLATE_ID").ToString())
		Dim destTemplateId As String = String.Empty
		' The loop repeats until the name is 1 to 20 characters and not yet in SENDTMPL. Cancel or
		' blank input aborts the copy without touching the database.
		Do ' ダイアログのキャンセルかボタンが「はい」になるまで繰り返される
			' ダイアログを表示する
			destTemplateId = InputBox("作成する差込テンプレート名を入力してください。", Me.Title).Trim()

			If String.IsNullOrWhiteSpace(destTemplateId) Then
				Exit Sub
			End If

			' 入力文字数のバリエーション
			If 20 < destTemplateId.Length Then
				MessageBoxEx.Show(Me, "差込テンプレート名は20文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Continue Do
			End If

			' This check runs before the transaction starts, so it is separate from the INSERT in
			' CopyData.
			If IsTemplateExist(destTemplateId) = True Then
				' 記録が既に存在している
				MessageBoxEx.Show(Me, destTemplateId & " は既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
				Continue Do
			End If
			Exit Do
		Loop

		Dim Cursor As System.Windows.Input.Cursor = Me.Cursor
		Try
			Me.Cursor = System.Windows.Input.Cursors.Wait
			Me._db.Transaction = True

			Call CopyData(srcTemplateId, destTemplateId)

			Me._db.Transaction = False
			Exit Try
		Catch ex As Exception
			Me._db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Try
		Finally
			Me.Cursor = Cursor
		End Try

		' The list is reloaded even when the copy failed and was rolled back.
		Call DisplayList()
	End Sub

	''' <summary>
	''' データコピー時に、データ存在チェックを行う
	''' </summary>
	Private Function IsTemplateExist(ByVal templateId As String) As Boolean
		Dim xnmespace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xname As System.Xml.Linq.XName = xnmespace.GetName("SQL")
		Dim result As Boolean = False

		Dim sql As String = Nothing
		Dim dtT As DataTable = Nothing
		Dim xelement As System.Xml.Linq.XElement = Nothing

		xelement = New System.Xml.Linq.XElement(xname)
		xelement.Add(
				"
			SELECT
				1
			FROM [SENDTMPL]
			WHERE [TEMPLATE_ID] = '" & Me._db.Escape(templateId) & "'
		 "
			)
		sql = xelement.Value.Trim().Replace(vbTab, " ")
		dtT = Me._db.Read(sql)
		Try
			' Any returned row means the ID is taken. The query selects a constant, so no column
			' data is read.
			If 0 < dtT.Rows.Count Then
				' 存在有り
				result = True
			End If
		Finally
			If Not dtT Is Nothing Then dtT.Dispose()
		End Try

		Return result
	End Function

	''' <summary>
	''' コピー実行
	''' </summary>
	''' <param name="srcTemplateId"></param>
	''' <param name="destTemplateId"></param>
	Private Sub CopyData(ByVal srcTemplateId As String, ByVal destTemplateId As String)
		Dim xnmespace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xname As System.Xml.Linq.XName = xnmespace.GetName("SQL")

		Dim sql As String = Nothing
		Dim xelement As System.Xml.Linq.XElement = Nothing

		Dim dtT As DataTable = Nothing
		' The default of 1 applies only if the MAX query returns no rows at all.
		Dim maxOrd As Integer = 1
		xelement = New System.Xml.Linq.XElement(xname)
		xelement.Add(
				"
			SELECT
				MAX([ORD])
			FROM [SENDTMPL]
		 "
			)
		sql = xelement.Value.Trim().Replace(vbTab, " ")
		dtT = Me._db.Read(sql)
		Try
			If 0 < dtT.Rows.Count Then
				' The copy is placed after every existing template: if the highest ORD is 7, the
				' copy gets 8. An empty or null maximum is converted by the helper before one is
				' added.
				maxOrd = StringLib.EmptyToZeroI(dtT.Rows(0).Item(0).ToString()) + 1
			End If
		Finally
			If Not dtT Is Nothing Then dtT.Dispose()
		End Try

		xelement = New System.Xml.Linq.XElement(xname)
		' This INSERT ... SELECT copies every listed column of the source row. Only TEMPLATE_ID
		' and ORD are replaced. If the source ID no longer exists, no row is inserted and no error
		' is raised.
		xelement.Add(
				"
			INSERT INTO [SENDTMPL](
				[TEMPLATE_ID]
				,[ENABLED]
				,[DB_OR_CSV]
				,[SEND_DATA]
				,[SEND_TABLE]
				,[CSV_TOUT]
				,[EXCEL_AUTO]
				,[START_ROW]
				,[END_ROW]
				,[EXTR_ITEM]
				,[EXTR_OPE]
				,[EXTR_DATA]
				,[EXTR_TYPE]
				,[EXTR_ITEM2]
				,[EXTR_OPE2]
				,[EXTR_DATA2]
				,[EXTR_TYPE2]
				,[EXTR_ITEM3]
				,[EXTR_OPE3]
				,[EXTR_DATA3]
				,[EXTR_TYPE3]
				,[TO_ITEM]
				,[TO_DISTINCT]
				,[SENT_FLD]
				,[SENT_TYPE]
				,[SENT_VALUE]
				,[SUBJECT]
				,[BODY]
				,[ATTACH_FILE]
				,[ACCOUNT_ID]
				,[BCC_OPTION]
				,[BCC_ADDRESS]
				,[CC_ADDRESS]
				,[REPLY_ADDRESS]
				,[NOTSENT]
				,[HTML_MAIL]
				,[USER]
				,[PASS]
				,[ORD]
			) SELECT
				'" & Me._db.Escape(destTemplateId) & "'
				,[ENABLED]
				,[DB_OR_CSV]
				,[SEND_DATA]
				,[SEND_TABLE]
				,[CSV_TOUT]
				,[EXCEL_AUTO]
				,[START_ROW]
				,[END_ROW]
				,[EXTR_ITEM]
				,[EXTR_OPE]
				,[EXTR_DATA]
				,[EXTR_TYPE]
				,[EXTR_ITEM2]
				,[EXTR_OPE2]
				,[EXTR_DATA2]
				,[EXTR_TYPE2]
				,[EXTR_ITEM3]
				,[EXTR_OPE3]
				,[EXTR_DATA3]
				,[EXTR_TYPE3]
				,[TO_ITEM]
				,[TO_DISTINCT]
				,[SENT_FLD]
				,[SENT_TYPE]
				,[SENT_VALUE]
				,[SUBJECT]
				,[BODY]
				,[ATTACH_FILE]
				,[ACCOUNT_ID]
				,[BCC_OPTION]
				,[BCC_ADDRESS]
				,[CC_ADDRESS]
				,[REPLY_ADDRESS]
				,[NOTSENT]
				,[HTML_MAIL]
				,[USER]
				,[PASS]
				," & maxOrd & "
			FROM [SENDTMPL]
			WHERE [TEMPLATE_ID] = '" & Me._db.Escape(srcTemplateId) & "'
		 "
		)
		sql = xelement.Value.Trim().Replace(vbTab, " ")
		Me._db.Execute(sql)
	End Sub

	''' <summary>
	''' 上へ
	''' </summary>
	Private Sub btnUp_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnUp.Click
		' A SelectedIndex below 1 covers both no selection (-1) and the top row (0), neither of
		' which can move up.
		If Me.grdList.SelectedIndex < 1 Then Exit Sub

		Dim srcDr As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)
		If srcDr Is Nothing Then Exit Sub

		' The neighbour is taken from the grid's items in their current display order, which is
		' the ORD, TEMPLATE_ID sort.
		Dim destDr As DataRowView = CType(Me.grdList.Items(Me.grdList.SelectedIndex - 1), DataRowView)
		If destDr Is Nothing Then Exit Sub

		Call SwapRow(srcDr, destDr)
	End Sub

	''' <summary>
	''' 下へ
	''' </summary>
	Private Sub btnDown_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDown.Click
		' Moving down is blocked for the last row. With no selection the index is -1, so the check
		' passes and the null SelectedItem test below stops it.
		If Me.grdList.Items.Count - 1 <= Me.grdList.SelectedIndex Then Exit Sub

		Dim srcDr As DataRowView = CType(Me.grdList.SelectedItem, DataRowView)
		If srcDr Is Nothing Then Exit Sub

		Dim destDr As DataRowView = CType(Me.grdList.Items(Me.grdList.SelectedIndex + 1), DataRowView)
		If destDr Is Nothing Then Exit Sub

		Call SwapRow(srcDr, destDr)
	End Sub

	''' <summary>
	''' レコードの入れ換えを行う
	''' </summary>
	Private Sub SwapRow(ByRef srcDr As DataRowView, ByRef destDr As DataRowView)
		Dim xnmespace As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
		Dim xname As System.Xml.Linq.XName = xnmespace.GetName("SQL")

		' Both ORD values are read before either update, because the first update overwrites
		' srcDr's ORD.
		Dim srcOrd As Integer = StringLib.EmptyToZeroI(srcDr("ORD").ToString())
		Dim destOrd As Integer = StringLib.EmptyToZeroI(destDr("ORD").ToString())

		Dim sql As String = Nothing
		Dim xelement As System.Xml.Linq.XElement = Nothing

		Dim Cursor As System.Windows.Input.Cursor = Me.Cursor
		Try
			Me.Cursor = System.Windows.Input.Cursors.Wait
			Me._db.Transaction = True

			xelement = New System.Xml.Linq.XElement(xname)
			xelement.Add(
					"
				UPDATE [SENDTMPL] SET
					[ORD] = " & destOrd & "
				WHERE [TEMPLATE_ID] = '" & Me._db.Escape(StringLib.NullToEmpty(srcDr("TEMPLATE_ID").ToString())) & "'
			 "
				)
			sql = xelement.Value.Trim().Replace(vbTab, " ")
			Me._db.Execute(sql)
			' The bound row is changed right after each UPDATE succeeds. If the second UPDATE
			' fails, the database is rolled back, but srcDr already holds the new value.
			srcDr("ORD") = destOrd

			xelement = New System.Xml.Linq.XElement(xname)
			xelement.Add(
					"
				UPDATE [SENDTMPL] SET
					[ORD] = " & srcOrd & "
				WHERE [TEMPLATE_ID] = '" & Me._db.Escape(StringLib.NullToEmpty(destDr("TEMPLATE_ID").ToString())) & "'
			 "
				)
			sql = xelement.Value.Trim().Replace(vbTab, " ")
			Me._db.Execute(sql)
			destDr("ORD") = srcOrd

			Me._db.Transaction = False
			Exit Try
		Catch ex As Exception
			Me._db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			Exit Try
		Finally
			Me.Cursor = Cursor
		End Try
	End Sub

	''' <summary>
	''' ウィンドウサイズをユーザー画面サイズ情報に基づいて設定する
	''' </summary>
	Private Sub SetteiSendTmplList_SourceInitialized(ByVal sender As Object, ByVal e As EventArgs) Handles Me.SourceInitialized
		' This runs when the window's handle is created, which is before Loaded fires the first
		' list query.
		CommonClass.WindowScale(Me)
	End Sub

End Class
