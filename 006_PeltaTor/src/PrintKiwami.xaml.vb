' A window that gathers print criteria for one report and builds the query that the SelectPrint
' dialog receives. The criteria are an order ID range, up to three item IDs, a ship date and a
' flag. On load it clears the inputs and fills the report combo from the REPORT table. Picking a
' report stores a Report object in dbRep, and CheckEntry requires it before the dialog can open.
' The ID boxes look up and show the order's name when they lose focus, and the up/down buttons
' step to neighbouring order IDs. The sum button totals quantities per item within the same ID
' range that the print query uses.
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common

''' <summary>
''' PrintKiwami.xaml の相互作用ロジック
''' </summary>
Partial Public Class PrintKiwami

	#Region "プライベート定数・変数定義"
	''' <summary>
	''' Every query in this window goes through this object, and it is also passed on to Report and
	''' SelectPrint.
	''' </summary>
	Private _db As Tortevex.Tsuhan.Data.Database = Nothing
	Private _loginInfo As LoginInfo = Nothing
	#End Region
	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="db">データベース</param>
	''' <param name="logInfo">ログイン情報</param>
	Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database, ByRef logInfo As LoginInfo)
		InitializeComponent()	'コンポーネントの初期化
		' Both values are kept for the window's lifetime and handed to SelectPrint when the dialog
		' opens.
		_db = db				'データベースのコピー
		_loginInfo = logInfo	'ログイン情報のコピー
	End Sub
	''' <summary>
	''' ロード時の処理
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub PrintKiwami_Loaded(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		'■画面初期化
		ClearScreen()
		' ClearScreen runs first and sets SelectedIndex to -1, and SetReportCombo then replaces
		' the items, so no report is selected and dbRep stays Nothing until the user picks one.
		SetReportCombo()
	End Sub
	''' <summary>
	''' 終了ボタンクリック時の処理
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub btnQuit_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
		Me.Close()
	End Sub
	''' <summary>
	''' 画面の入力値をクリアする
	''' </summary>
	Private Sub ClearScreen()
		'出力帳票
		cboReport.SelectedIndex = -1
		'注文ID
		txtFromID.Clear()		'開始
		' Each name label is cleared with its ID box so it never shows the name of an earlier
		' order.
		lblFromID.Content = String.Empty
		txtToID.Clear()			'終了
		lblToID.Content = String.Empty
		'商品ID
		txtItemId1.Text = String.Empty
		' "0本" is also what ExecSum shows for an empty item, so a cleared label and an unsummed
		' one look the same.
		lblQty1.Content = "0本"
		txtItemId2.Text = String.Empty
		lblQty2.Content = "0本"
		txtItemId3.Text = String.Empty
		lblQty3.Content = "0本"
		'出荷日
		txtSyuDate.SelectedDate = Today
		'チェックボックス
		chkNoYmd.IsChecked = False
	End Sub
	''' <summary>
	''' フォーカス喪失時における全テキストボックスの空白削除
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub PrintKiwami_PreviewLostKeyboardFocus(sender As System.Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles Me.PreviewLostKeyboardFocus
		' This handler is attached to the window for a tunnelling Preview event, so it runs before
		' the txtFromID/txtToID handler, and the ID lookup sees already trimmed text.
		Dim control = DirectCast(e.OldFocus, Control)
		'コントロールがテキストボックスの場合
		If TypeOf control Is TextBox Then
			Dim textbox = DirectCast(control, TextBox)
			textbox.Text = textbox.Text.Trim()
			'コントロールがコンボボックス（編集可）の場合
		ElseIf TypeOf control Is ComboBox Then
			Dim combobox = DirectCast(control, ComboBox)
			'フォーカスを失う（自体）前に呼ばないとエラー
			If combobox.IsEditable = True Then
				combobox.Text = combobox.Text.Trim()
			End If
		End If
	End Sub
	''' <summary>
	''' テキストボックスフォーカス喪失時の処理
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub txtID_PreviewLostKeyboardFocus(sender As System.Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtFromID.PreviewLostKeyboardFocus, txtToID.PreviewLostKeyboardFocus
		Dim thisTextBox = DirectCast(sender, TextBox)
		' The box's name decides which label receives the looked-up order name.
		Select Case thisTextBox.Name
			Case txtFromID.Name
				DisplayOrderInfo(txtFromID, lblFromID)
			Case txtToID.Name
				DisplayOrderInfo(txtToID, lblToID)
		End Select
	End Sub
	''' <summary>
	''' 注文情報を表示する
	''' </summary>
	''' <param name="idCtrl">対象IDコントロール</param>
	''' <param name="nameCtrl">対象名コントロール</param>
	Private Sub DisplayOrderInfo(ByRef idCtrl As TextBox, ByRef nameCtrl As Label)
		'名称クリア
		nameCtrl.Content = String.Empty
		'対象IDが入力されていなければ処理を終える
		If String.IsNullOrEmpty(idCtrl.Text) = True Then Exit Sub
		' The Finally block restores the saved cursor even when the query throws or the found
		' branch leaves through Exit Sub.
		Dim prevCursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			'SQL文を生成
			Dim xeSQL As XElement =
				<SQL>
					SELECT
						[会社名]
						,[氏名]
					FROM [CHUMON]
					WHERE [ID] = <%= StringLib.EmptyToZeroI(idCtrl.Text) %>
				</SQL>
			' Value gives the element's text with the ID embedded as the result of
			' StringLib.EmptyToZeroI rather than the raw box text, and tabs are turned into
			' spaces.
			Dim sql = xeSQL.Value.Trim().Replace(vbTab, " ")
			'クエリ実行でデータテーブルに読み込む
			Using dtResult = _db.Read(sql)
				'レコードがあれば
				If 0 < dtResult.Rows.Count Then
					' Only the first matching row is used.
					Dim result = dtResult.Rows(0)
					'注文名表示
					Dim nameBuilder As New StringBuilder
					'会社名が登録されている場合は後ろにスペースを入れる
					If Not String.IsNullOrEmpty(result("会社名").ToString()) Then
						' A company name gets a trailing space before the person's name, so "ABC"
						' and "Taro" show as "ABC Taro", and a blank company shows only "Taro".
						nameBuilder.AppendFormat("{0} ", result("会社名").ToString())
					End If
					nameBuilder.Append(StringLib.NullToEmpty(result("氏名").ToString()))
					nameCtrl.Content = nameBuilder.ToString()
					Exit Sub
				End If
				' This line is reached only when no row matched, because the found branch exits at
				' the end.
				MessageBoxEx.Show(Me, "注文IDが見つかりません。", Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			End Using
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = prevCursor
		End Try
	End Sub
	#Region "コンボボックス"
	''' <summary>
	''' Holds one combo entry: the report number as text and its display name.
	''' </summary>
	Private Class ReportInfo
		Public Property NO As String = String.Empty
		Public Property Name As String = String.Empty
		Public Sub New(reportNo As String, reportName As String)
			NO = reportNo
			Name = reportName
		End Sub
	End Class
	#Region "プライベート定数・変数定義"
	''' <summary>
	''' The list is reused between loads; SetReportCombo clears and refills it.
	''' </summary>
	Private reports As New List(Of ReportInfo)
	Private dbRep As Tortevex.Tsuhan.Data.Report = Nothing
	#End Region
	''' <summary>
	''' コンボボックス内容を設定する
	''' </summary>
	Private Sub SetReportCombo()
		' A List does not raise change notifications, so the source is detached before clearing
		' and reassigned at the end to make the combo read the new contents.
		cboReport.ItemsSource = Nothing
		reports.Clear()
		'帳票リスト
		Dim xeSQL As XElement =
			<SQL>
			SELECT
				[REPORT_NO]
				,[REPORT_NAME]
			FROM [REPORT]
			WHERE [ENABLED] = 1
			 AND [REPORT_NO] = '<%= 97 %>'
			ORDER BY
				[ORD]
		 </SQL>
		' Only enabled rows with the embedded REPORT_NO are returned, and they are ordered by ORD.
		Dim sql = xeSQL.Value.Trim().Replace(vbTab, " ")
		Using dtResult = _db.Read(sql)
			For Each dr As DataRow In dtResult.Rows
				reports.Add(New ReportInfo(
						StringLib.NullToEmpty(dr.Item("REPORT_NO").ToString()),
						StringLib.NullToEmpty(dr.Item("REPORT_NAME").ToString())))
			Next
		End Using
		cboReport.ItemsSource = reports
	End Sub
	''' <summary>
	''' コンボボックス選択時の処理
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub cboReport_SelectionChanged(sender As System.Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboReport.SelectionChanged
		' A deselection, such as SelectedIndex = -1 from ClearScreen, has no added items and
		' leaves dbRep as it was.
		If e.AddedItems Is Nothing OrElse e.AddedItems.Count = 0 Then Exit Sub
		Dim prevCursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			Dim info = DirectCast(e.AddedItems(0), ReportInfo)
			' If this constructor throws, dbRep keeps its previous value, and CheckEntry refuses
			' to continue while it is Nothing.
			dbRep = New Tortevex.Tsuhan.Data.Report(_db, StringLib.EmptyToZeroI(info.NO))
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = prevCursor
		End Try
	End Sub
	#End Region
	''' <summary>
	''' 注文ID、出荷日から注文IDをアップダウンボタンで求める
	''' </summary>
	''' <param name="sender">イベント呼出しコントロール</param>
	''' <param name="e">イベント条件</param>
	Private Sub btnFromIDUpDown_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnFromIDDown.Click, btnFromIDUp.Click
		Dim upDownBtn = DirectCast(sender, Button)
		Dim isDesc = False
		' The Down button searches for the next lower ID, and the Up button searches for the next
		' higher one.
		If upDownBtn.Name = btnFromIDDown.Name Then
			isDesc = True
		End If
		' GetNextOrderID returns 0 when nothing is found or the query fails, so the box and label
		' change only for a positive ID.
		Dim nextID = GetNextOrderID(StringLib.EmptyToZeroI(txtFromID.Text), isDesc)
		If 0 < nextID Then
			txtFromID.Text = nextID.ToString()
			DisplayOrderInfo(txtFromID, lblFromID)
		End If
	End Sub
	''' <summary>
	''' 注文ID、出荷日から注文IDをアップダウンボタンで求める
	''' </summary>
	''' <param name="sender">イベント呼出しコントロール</param>
	''' <param name="e">イベント条件</param>
	Private Sub btnToIDUpDown_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnToIDDown.Click, btnToIDUp.Click
		Dim upDownBtn = DirectCast(sender, Button)
		Dim isDesc = False
		If upDownBtn.Name = btnToIDDown.Name Then
			isDesc = True
		End If
		' This mirrors the From handler for the To box and its label.
		Dim nextID = GetNextOrderID(StringLib.EmptyToZeroI(txtToID.Text), isDesc)
		If 0 < nextID Then
			txtToID.Text = nextID.ToString()
			DisplayOrderInfo(txtToID, lblToID)
		End If
	End Sub
	''' <summary>
	''' アップダウンボタンによる注文IDを返す
	''' </summary>
	''' <param name="curId">現在の注文ID</param>
	''' <param name="isDesc">降順処理相当フラグ</param>
	''' <returns>Integer</returns>
	Private Function GetNextOrderID(ByVal curId As Integer, ByVal isDesc As Boolean) As Integer
		' 0 stays the result when no neighbouring ID exists or an error was shown.
		Dim nextID = 0
		Dim prevCursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			'SQL文を生成
			Dim sql As String
			If Not isDesc Then
				' Up takes the smallest ID above curId. With IDs 5, 8 and 12 and curId 8, Up gives
				' 12 and Down gives 5.
				Dim xeSQL As XElement =
					<SQL>
						SELECT TOP 1
							[ID]
						FROM [CHUMON]
						WHERE [ID] > <%= curId %>
						ORDER BY
							[ID]
					</SQL>
				sql = xeSQL.Value.Trim().Replace(vbTab, " ")
			Else
				' &lt; is the escaped less-than sign inside the XML literal, and Value turns it
				' back into "<".
				Dim xeSQL As XElement =
					<SQL>
						SELECT TOP 1
							[ID]
						FROM [CHUMON]
						WHERE [ID] &lt; <%= curId %>
						ORDER BY
							[ID] DESC
					</SQL>
				sql = xeSQL.Value.Trim().Replace(vbTab, " ")
			End If
			'クエリ実行でデータテーブルに読み込む
			Using dtResult = _db.Read(sql)
				'レコードがあれば
				If 0 < dtResult.Rows.Count Then
					nextID = StringLib.EmptyToZeroI(dtResult.Rows(0).Item("ID").ToString())
				End If
			End Using
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = prevCursor
		End Try
		Return nextID
	End Function
	''' <summary>
	''' 印刷項目選択画面を表示する
	''' </summary>
	''' <param name="sender">イベント呼出しコントロール</param>
	''' <param name="e">イベント条件</param>
	Private Sub btnSelect_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSelect.Click
		'入力チェック
		If CheckEntry() = False Then Exit Sub
		'出力オプション設定
		_printOption = New SelectReport.PrintOption
		' The option object is rebuilt on every click, so no setting carries over from an earlier
		' dialog.
		_printOption.IsDistinct = False
		' IsChecked is nullable; when it is Nothing the option keeps its default.
		If chkNoYmd.IsChecked IsNot Nothing Then
			_printOption.IsNoOutputDeliverDate = chkNoYmd.IsChecked.Value
		End If
		' SetPrintOption writes into _printOption, so it must run after the object is created
		' above.
		SetPrintOption()
		Dim win As New SelectPrint(_db, _loginInfo)
		win.Owner = Me
		' dbRep is non-Nothing here because CheckEntry has already returned True.
		win.SetterReport(dbRep)
		win.SetterPrintOption(_printOption)
		win.ShowDialog()
	End Sub
	Private _printOption As SelectReport.PrintOption = Nothing
	''' <summary>
	''' 入力チェックを行う
	''' </summary>
	''' <returns>Boolean</returns>
	Private Function CheckEntry() As Boolean
		'出力帳票
		If cboReport.SelectedIndex = -1 Then
			' No report selected fails silently, unlike the item and date checks below, which show
			' a message.
			Return False
		End If
		If dbRep Is Nothing Then Return False
		'商品ID
		If String.IsNullOrEmpty(txtItemId1.Text) Then
			MessageBoxEx.Show(Me, "商品IDを指定して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return False
		End If
		'出荷日
		If Not txtSyuDate.SelectedDate.HasValue Then
			MessageBoxEx.Show(Me, "出荷日を指定して下さい。", Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
			Return False
		End If
		Return True
	End Function
	''' <summary>
	''' 印刷オプションを設定する
	''' </summary>
	Private Sub SetPrintOption()
		' The query builds a derived table A of distinct (order ID, destination number) pairs
		' whose detail lines contain any entered item, optionally limited by the ID range. It
		' joins CHUMON to A and left-joins CHUMON_Z on both ID and SOUF_NO, giving one output row
		' per order and destination.
		Dim sb As New StringBuilder
		'移送・ケア選択チェックを行わない
		_printOption.IsCheckTransfer = False
		sb.Length = 0
		sb.Append("SELECT")
		sb.Append(" [CHUMON].*")
		sb.Append(",[SOUF_TRANSFER]")
		sb.Append(",[SOUF_NO]")
		sb.Append(",[SOUF_COMPANY]")
		sb.Append(",[SOUF_SIMEI]")
		'出荷日を連結する
		sb.AppendFormat(",'{0}' AS SYUYMD", txtSyuDate.SelectedDate.Value.ToString("yyyy/MM/dd"))
		'商品ID１、商品名１のサブクエリ
		sb.Append(",(")
		' Both subqueries take the lowest ITEM_NO line for the same order and destination. Where
		' the left join finds no CHUMON_Z row, SOUF_NO is null, no line matches, and the column is
		' null.
		sb.Append("SELECT TOP 1")
		sb.Append(" [ITEM_ID]")
		sb.Append(" FROM [CHUMON_D]")
		sb.Append(" WHERE [CHUMON_D].[ID] = [CHUMON].[ID]")
		sb.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
		sb.Append(" ORDER BY")
		sb.Append(" [CHUMON_D].[ITEM_NO]")
		sb.Append(") AS [商品ID1]")
		sb.Append(",(")
		sb.Append("SELECT TOP 1")
		sb.Append(" [ITEM_MEI]")
		sb.Append(" FROM [CHUMON_D]")
		sb.Append(" WHERE [CHUMON_D].[ID] = [CHUMON].[ID]")
		sb.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
		sb.Append(" ORDER BY")
		sb.Append(" [CHUMON_D].[ITEM_NO]")
		sb.Append(") AS [商品名1]")
		sb.Append(" FROM (")
		sb.Append("SELECT DISTINCT [CHUMON].[ID], [CHUMON_D].[ITEM_DESTNO]")
		sb.Append(" FROM [CHUMON_D], [CHUMON]")
		sb.Append(" WHERE [CHUMON_D].[ID] = [CHUMON].[ID]")
		sb.Append(" AND [CHUMON_D].[ITEM_ID] IN (")
		' The first item carries no comma because CheckEntry guarantees it is filled, and later
		' items are prefixed with one. Items "A", empty and "C" give IN ('A','C').
		If Not String.IsNullOrEmpty(txtItemId1.Text) Then
			sb.AppendFormat("'{0}'", _db.Escape(txtItemId1.Text))
		End If
		If Not String.IsNullOrEmpty(txtItemId2.Text) Then
			sb.AppendFormat(",'{0}'", _db.Escape(txtItemId2.Text))
		End If
		If Not String.IsNullOrEmpty(txtItemId3.Text) Then
			sb.AppendFormat(",'{0}'", _db.Escape(txtItemId3.Text))
		End If
		sb.Append(")")
		If Not String.IsNullOrEmpty(txtFromID.Text) OrElse
		   Not String.IsNullOrEmpty(txtToID.Text) Then
			' sb already holds the query text here, so the range condition is always joined with
			' AND.
			If Not sb.Length = 0 Then sb.Append(" AND ")
			If Not String.IsNullOrEmpty(txtFromID.Text) AndAlso
			   Not String.IsNullOrEmpty(txtToID.Text) Then
				' BETWEEN is inclusive, so 100 and 120 select IDs 100 through 120.
				sb.AppendFormat("([CHUMON].[ID] BETWEEN {0} AND {1})",
								StringLib.EmptyToZeroI(txtFromID.Text),
								StringLib.EmptyToZeroI(txtToID.Text))
			ElseIf Not String.IsNullOrEmpty(txtFromID.Text) Then
				sb.AppendFormat("([CHUMON].[ID] >= {0})",
								StringLib.EmptyToZeroI(txtFromID.Text))
			ElseIf Not String.IsNullOrEmpty(txtToID.Text) Then
				sb.AppendFormat("([CHUMON].[ID] <= {0})",
								StringLib.EmptyToZeroI(txtToID.Text))
			End If
		End If
		' This closes the derived table opened at " FROM (" and names it A.
		sb.Append(") A")
		sb.Append(" INNER JOIN [CHUMON]")
		sb.Append(" ON [CHUMON].[ID] = [A].[ID]")
		sb.Append(" LEFT OUTER JOIN [CHUMON_Z]")
		sb.Append(" ON [CHUMON_Z].[ID] = [A].[ID]")
		sb.Append(" AND [CHUMON_Z].[SOUF_NO] = [A].[ITEM_DESTNO]")
		sb.Append(" ORDER BY [CHUMON].[ID]")
		' The sort direction comes from the RegListSort setting, defaulting to " ASC", and applies
		' to both the order ID and SOUF_NO.
		sb.AppendFormat(" {0}", CommonClass.GetSettingValue(Setting.REGKEY.RegListSort, " ASC"))
		sb.Append(",[CHUMON_Z].[SOUF_NO]")
		sb.AppendFormat(" {0}", CommonClass.GetSettingValue(Setting.REGKEY.RegListSort, " ASC"))
		_printOption.SQL = sb.ToString()
	End Sub
	''' <summary>
	''' 各商品ごとの
	''' 本数を求める
	''' </summary>
	''' <param name="sender">イベント呼出しコントロール</param>
	''' <param name="e">イベント条件</param>
	Private Sub btnSum_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnSum.Click
		' All three sums share one Try. An exception in one ExecSum stops the later ones, and
		' their labels keep their previous text.
		Dim prevCursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		Try
			ExecSum(txtItemId1, lblQty1)
			ExecSum(txtItemId2, lblQty2)
			ExecSum(txtItemId3, lblQty3)
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = prevCursor
		End Try
	End Sub
	''' <summary>
	''' 本数取得処理
	''' </summary>
	''' <param name="txt">対象テキストボックス</param>
	''' <param name="lbl">対象表示ラベル</param>
	Private Sub ExecSum(ByRef txt As TextBox, ByRef lbl As Label)
		'表示クリア
		lbl.Content = "0本"
		' An empty item box leaves its label at "0本" without running a query.
		If String.IsNullOrEmpty(txt.Text) Then Exit Sub
		'SQL文を作成
		Dim sb As New StringBuilder
		sb.Append("SELECT")
		sb.Append(" SUM(ITEM_QTY)")
		sb.Append(" FROM [CHUMON_D]")
		' The item ID is escaped and quoted, and the ID range below is applied to CHUMON_D's own
		' ID column, matching the print query's filter.
		sb.AppendFormat(" WHERE [ITEM_ID] = '{0}'", _db.Escape(txt.Text))
		If Not String.IsNullOrEmpty(txtFromID.Text) OrElse Not String.IsNullOrEmpty(txtToID.Text) Then
			If Not sb.Length = 0 Then sb.Append(" AND ")
			If Not String.IsNullOrEmpty(txtFromID.Text) AndAlso
			   Not String.IsNullOrEmpty(txtToID.Text) Then
				sb.AppendFormat("([ID] BETWEEN {0} AND {1})",
								StringLib.EmptyToZeroI(txtFromID.Text),
								StringLib.EmptyToZeroI(txtToID.Text))
			ElseIf Not String.IsNullOrEmpty(txtFromID.Text) Then
				sb.AppendFormat("([ID] >= {0})",
								StringLib.EmptyToZeroI(txtFromID.Text))
			ElseIf Not String.IsNullOrEmpty(txtToID.Text) Then
				sb.AppendFormat("([ID] <= {0})",
								StringLib.EmptyToZeroI(txtToID.Text))
			End If
		End If
		'SQL文を実行
		Using dtResult = _db.Read(sb.ToString())
			' SUM over no matching rows still returns one row holding null, and DBNull.ToString
			' gives an empty string before conversion.
			If 0 < dtResult.Rows.Count Then
				Dim dr = dtResult.Rows(0)
				' Lines with quantities 2 and 3 for the item show "5本".
				lbl.Content = String.Format("{0}本", StringLib.EmptyToZeroI(dr.Item(0).ToString()))
			End If
		End Using
	End Sub
	''' <summary>
	''' ウィンドウ初期化処理
	''' </summary>
	''' <param name="sender">呼び出し元オブジェクト</param>
	''' <param name="e">イベント種別</param>
	Private Sub PrintKiwami_SourceInitialized(sender As System.Object, e As System.EventArgs) Handles Me.SourceInitialized
		'ウィンドウスケールをセット
		CommonClass.WindowScale(Me)
	End Sub
End Class
