' Lists the SIWAKE formats in a grid and lets the user add, edit, copy, delete or enable/disable
' them. Every query and update goes through the one Database passed to the constructor, and that
' object is also handed to the SetteiSiwakeDetail dialog. DisplayList fills grdList.DataContext
' with a DataTable, and the other handlers read the selected DataRowView from it. Opening the
' detail dialog and copying both reload the list afterwards. Toggling and deleting instead edit
' the bound row in place. Deleting and copying each run their database changes inside a
' transaction that is rolled back on any exception.
Option Explicit On

Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database
Imports System.Windows
Imports System.Xml.Linq

''' <summary>
''' SetteiSiwakeList.xaml の相互作用ロジック
''' </summary>
Partial Public Class SetteiSiwakeList

	#Region "メンバー変数定義"

	'データベースアクセス用オブジェクト
	Private _db As Database = Nothing

	'有効無効ボタンのラベル
	Private Const ENABLEDFLG_OK As String = "○"
	''' <summary>
	''' These marks fill the ENABLEDFLG column in two places: the SELECT in DisplayList and the
	''' direct row update after a toggle. Because both places use these constants, a refreshed row
	''' and a toggled row show the same mark.
	''' </summary>
	Private Const ENABLEDFLG_NG As String = "×"

	#End Region

	#Region "イベント処理"

	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="db"></param>
	''' <remarks></remarks>
	Public Sub New(ByRef db As Database)
		' The stored Database is shared by every query, transaction and detail dialog opened from
		' this window.
		MyBase.New()
		InitializeComponent()

		'データベースアクセサオブジェクト
		_db = db

	End Sub

	''' <summary>
	'''  ロード時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub SetteiSiwakeList_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded

		'リスト表示
		DisplayList()

	End Sub

	''' <summary>
	''' 一覧表示
	''' </summary>
	''' <remarks></remarks>
	Private Sub DisplayList()

		'SQL文
		Dim SQL As XNamespace = ""

		'マウスカーソルを待機状態にする
		Dim oldCursor As Input.Cursor = Me.Cursor
		' The previous cursor is kept so it can be put back once the grid has been rebound.
		Me.Cursor = Input.Cursors.Wait

		'SQL文
		Dim xSQL As XElement = _
		    <SQL>
			<![CDATA[
			SELECT
				[FMT_NAME]
				,CASE WHEN [DB_OR_CSV] = ]]><%= 1 %><![CDATA[ THEN
					'MS Access'
				 WHEN [DB_OR_CSV] = ]]><%= 2 %><![CDATA[ THEN
					'CSV'
				 WHEN [DB_OR_CSV] = ]]><%= 3 %><![CDATA[ THEN
					'MS Excel'
				 WHEN [DB_OR_CSV] = ]]><%= 4 %><![CDATA[ THEN
					'イッツ通販'
				 WHEN [DB_OR_CSV] = ]]><%= 5 %><![CDATA[ THEN
					'MS SQL Server'
				 ELSE
					NULL
				 END AS DATATYPE
				,CASE WHEN [SIWAKE_TYPE] = ]]><%= 0 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 8 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 1 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 2 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 3 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 4 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 5 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 6 %><![CDATA[
				  OR [SIWAKE_TYPE] = ]]><%= 7 %><![CDATA[ THEN
					'区切り文字'
				 WHEN [SIWAKE_TYPE] = ]]><%= 10 %><![CDATA[ THEN
					'自由設定'
				 WHEN [SIWAKE_TYPE] = ]]><%= 11 %><![CDATA[ THEN
					'本文設定'
				 WHEN [SIWAKE_TYPE] = ]]><%= 9 %><![CDATA[ THEN
					'特別設定(楽天注文)'
				 WHEN [SIWAKE_TYPE] = ]]><%= 12 %><![CDATA[ THEN
					'WooCommerce'
				 ELSE
					''
				 END AS SIWAKEWAY
				,CASE WHEN [ENABLED] <> 0 THEN ']]><%= _db.Escape(ENABLEDFLG_OK) %><![CDATA[' ELSE ']]><%= _db.Escape(ENABLEDFLG_NG) %><![CDATA[' END AS ENABLEDFLG
				,[ENABLED]
			FROM [SIWAKE]
			ORDER BY
				[FMT_NAME]
		     ]]>
		    </SQL>

		' The literal's Value joins the CDATA text with the embedded values into one SQL string.
		' The CDATA keeps the brackets and quotes literal. Each CASE turns a stored numeric code
		' into the label shown in the grid, and codes with no matching branch show NULL or an
		' empty string.
		Dim sSQL As String = xSQL.Value.Trim().Replace(vbTab, " ")

		'レイアウト更新
		grdList.DataContext = _db.Read(sSQL)

		'マウスカーソルを元に戻す
		Me.Cursor = oldCursor

	End Sub

	''' <summary>
	'''  新規作成ボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnAddNew_Click(sender As Object, e As RoutedEventArgs) Handles btnAddNew.Click

    'ユーザー入力データチェック
    'フォーマット名入力

    Dim strFmtName As String = Nothing
    Do
      ' InputBox returns an empty string on Cancel, so after Trim a cancelled or blank entry
      ' leaves the handler without opening the dialog.
      strFmtName = InputBox("作成する仕訳フォーマット名を入力してください。", Me.Title).Trim()
      If (String.IsNullOrWhiteSpace(strFmtName) = True) Then
        Exit Sub
      End If

      ' A name longer than 20 characters shows a warning and prompts again. For example, a
      ' 21-character name loops back, while a name of exactly 20 characters is accepted.
      If (20 < strFmtName.Length) Then
        MessageBoxEx.Show(Me, "仕訳フォーマット名は20文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
      Else
        Exit Do
      End If
    Loop

    ' This path does not check whether the name already exists, so the dialog receives the typed
    ' name whether or not a SIWAKE row has it.
    DisplayDetail(strFmtName)

  End Sub

	''' <summary>
	'''  編集ボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnEdit_Click(sender As Object, e As RoutedEventArgs) Handles btnEdit.Click

		'選択行取得
		Dim selectedRowView As System.Data.DataRowView = CType(grdList.SelectedItem, System.Data.DataRowView)

		'選択されていない場合は終了
		If (selectedRowView Is Nothing) Then Exit Sub

		'メッセージ前準備
		Dim strFmtName As String = StringLib.NullToEmpty(selectedRowView("FMT_NAME").ToString())

		' Editing takes the same path as a double-click: the selected FMT_NAME goes to
		' DisplayDetail.
		DisplayDetail(strFmtName)

	End Sub

	''' <summary>
	'''  閉じるボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	'''  有効ボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnChangeEnabled_Click(sender As Object, e As RoutedEventArgs) Handles btnChangeEnabled.Click

		'SQL文
		Dim SQL As XNamespace = ""

		'選択行取得
		Dim selectedRowView As System.Data.DataRowView = CType(grdList.SelectedItem, System.Data.DataRowView)

		'選択されていない場合は終了
		If (selectedRowView Is Nothing) Then Exit Sub

		'更新Value
		Dim intUpdateValue As Int32 = If(StringLib.EmptyToZeroI(selectedRowView("ENABLED").ToString()) <> 0, _
																		 0, _
																		 1)

		' The new value flips the current one. If StringLib.EmptyToZeroI gives a non-zero value
		' for ENABLED, the row is set to 0; otherwise it is set to 1. The format name is passed
		' through _db.Escape before it is placed inside the quotes.
		Dim xSQL As XElement = _
		    <SQL>
			<![CDATA[
			UPDATE [SIWAKE] SET
				[ENABLED] = ]]><%= intUpdateValue %><![CDATA[
			WHERE [FMT_NAME] = ']]><%= _db.Escape(StringLib.NullToEmpty(selectedRowView("FMT_NAME").ToString())) %><![CDATA['
		     ]]>
		    </SQL>

		' After the UPDATE, the bound row is changed directly instead of being reloaded, so the
		' grid reflects the new value without another query and the selection stays in place.
		Dim sSQL As String = xSQL.Value.Trim().Replace(vbTab, " ")
		_db.Execute(sSQL)

		'レイアウト更新

		selectedRowView("ENABLED") = intUpdateValue

		'有効無効フラグ
		selectedRowView("ENABLEDFLG") = If(intUpdateValue <> 0, _
																		 ENABLEDFLG_OK, _
																		 ENABLEDFLG_NG)

	End Sub


	''' <summary>
	'''  行ダブルクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub Row_DoubleClick(sender As Object, e As Input.MouseEventArgs)

		'選択行取得
		Dim selectedRowView As System.Data.DataRowView = CType(grdList.SelectedItem, System.Data.DataRowView)

		'選択されていない場合は終了
		If (selectedRowView Is Nothing) Then Exit Sub

		'メッセージ前準備
		Dim strFmtName As String = StringLib.NullToEmpty(selectedRowView("FMT_NAME").ToString())

		DisplayDetail(strFmtName)

	End Sub


	''' <summary>
	'''  詳細表示
	'''  </summary>
	''' <param name="fmtName"></param>
	''' <remarks></remarks>
	Private Sub DisplayDetail(ByVal fmtName As String)

		' The dialog receives the shared Database and the format name, and this window is set as
		' its owner.
		Dim detailForm As New SetteiSiwakeDetail(_db)
		detailForm.FmtName = fmtName
		detailForm.Owner = Me
		' ShowDialog blocks until the dialog closes. DisplayList then re-reads SIWAKE, so any
		' changes made in the dialog appear in the list.
		detailForm.ShowDialog()

		'一覧表示
		DisplayList()

	End Sub

	''' <summary>
	'''  削除ボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnDelete_Click(sender As Object, e As RoutedEventArgs) Handles btnDelete.Click

		'選択行取得
		Dim selectedRowView As System.Data.DataRowView = CType(grdList.SelectedItem, System.Data.DataRowView)

		'選択されていない場合は終了
		If (selectedRowView Is Nothing) Then Exit Sub

		'メッセージ前準備
		Dim strFmtName As String = StringLib.NullToEmpty(selectedRowView("FMT_NAME").ToString())

		' No is the default button, and any result other than Yes cancels the deletion.
		If (MessageBoxEx.Show(Me, strFmtName & " を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> Windows.MessageBoxResult.Yes) Then Exit Sub

		'マウスカーソルを待機状態にする
		Dim oldCursor As Input.Cursor = Me.Cursor

		Try
			Me.Cursor = Input.Cursors.Wait

			'トランザクション開始
			_db.Transaction = True

			'仕訳更新オブジェクト
			Dim siwake As Siwake = New Siwake(_db)
			' Siwake.Delete and Field.DeleteByFmtName run in the same transaction, so a failure in
			' either one is rolled back together with the other.
			Dim field As Field = New Field(_db)

			'仕訳削除
			siwake.Delete(strFmtName)
			' The grid row is removed only after both calls succeed, which keeps the list in step
			' with the database without a reload.
			field.DeleteByFmtName(strFmtName)

			'一覧から行削除
			CType(grdList.DataContext, DataTable).Rows.Remove(selectedRowView.Row)

			'トランザクション終了
			_db.Transaction = False

		Catch ex As Exception
			' On failure the transaction is rolled back and the exception message is shown. The
			' grid row stays because the removal line was not reached.
			_db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			'マウスカーソルを元に戻す
			Me.Cursor = oldCursor
		End Try

	End Sub

	''' <summary>
	'''  コピーボタンクリック時の処理
	'''  </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	''' <remarks></remarks>
	Private Sub btnCopy_Click(sender As Object, e As RoutedEventArgs) Handles btnCopy.Click

    '選択行取得
    Dim selectedRowView As System.Data.DataRowView = CType(grdList.SelectedItem, System.Data.DataRowView)

    '選択されていない場合は終了
    If (selectedRowView Is Nothing) Then Exit Sub


    ' The source name is read before the prompt loop, while the selection is still the row being
    ' copied.
    Dim srcFmtName As String = StringLib.NullToEmpty(selectedRowView("FMT_NAME").ToString())


		Dim destFmtName As String = String.Empty

		'ユーザー入力データチェック
		'フォーマット名入力
		Do
      destFmtName = InputBox("作成する仕訳フォーマット名を入力してください。", Me.Title).Trim()
      If (String.IsNullOrWhiteSpace(destFmtName) = True) Then
        Exit Sub
      End If

      ' A name over 20 characters gets a warning. A name that IsFmtExist already finds in SIWAKE
      ' gets a different warning. In both cases the prompt repeats, and only an unused name of 20
      ' characters or fewer leaves the loop.
      If (20 < destFmtName.Length) Then
        MessageBoxEx.Show(Me, "仕訳フォーマット名は20文字までです。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
      Else
        If IsFmtExist(destFmtName) = True Then

          MessageBoxEx.Show(Me, destFmtName & " は既に登録されています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)

        Else


          Exit Do

        End If

      End If
    Loop


    'マウスカーソルを待機状態にする
    Dim oldCursor As Input.Cursor = Me.Cursor

    Try
      Me.Cursor = Input.Cursors.Wait

			'トランザクション開始
			_db.Transaction = True

			Dim field As Field = New Field(_db)
			' This call runs on the destination name inside the transaction, before CopyData
			' inserts rows under that name.
			field.DeleteByFmtName(destFmtName)

			' Both INSERTs in CopyData run in this transaction, so if either fails, both are
			' rolled back.
			CopyData(srcFmtName, destFmtName)

			'トランザクション終了
			_db.Transaction = False

		Catch ex As Exception
			' DisplayList still runs after the Try block, so the grid is refreshed whether the
			' copy succeeded or was rolled back.
			_db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			'マウスカーソルを元に戻す
			Me.Cursor = oldCursor
		End Try

		'一覧表示
		DisplayList()

  End Sub

	''' <summary>
	''' Returns True when at least one SIWAKE row has the given FMT_NAME. The name is escaped before
	''' it goes into the query.
	''' </summary>
	Private Function IsFmtExist(ByVal fmtName As String) As Boolean

		'SQL文
		Dim SQL As XNamespace = ""

		Dim xSQL As XElement

		Dim ret As Boolean = False

		xSQL = _
	<SQL>
			<![CDATA[
			SELECT
				1
			FROM [SIWAKE]
			WHERE [FMT_NAME] = ']]><%= _db.Escape(fmtName) %><![CDATA['
		     ]]>
		</SQL>

		Dim sSQL As String = xSQL.Value.Trim().Replace(vbTab, " ")

    ' Using disposes the DataTable once its row count has been read.
    Using tbl As DataTable = _db.Read(sSQL)
      If (0 < tbl.Rows.Count) Then
        ret = True
      End If
    End Using

		Return ret

  End Function


  ''' <summary>
  ''' Makes a new format by copying the source's SIWAKE row and all of its FIELD rows, with FMT_NAME
  ''' replaced by the destination name. Each column list in the INSERT is matched by position with
  ''' the list in its SELECT, so adding a column means adding it to both lists in the same position.
  ''' </summary>
  Private Sub CopyData(ByVal srcFmtName As String, destFmtName As String)
    'SQL文
    Dim SQL As XNamespace = ""
    Dim xSQL As XElement
    Dim sSQL As String

    ' Every SIWAKE column except FMT_NAME is copied unchanged, including ENABLED. The copy
    ' therefore starts enabled or disabled just as the source is.
    xSQL = _
    <SQL>
      <![CDATA[
			INSERT INTO [SIWAKE](
				[FMT_NAME]
				,[ENABLED]
				,[DB_OR_CSV]
				,[DB_PATH]
				,[TBL_NAME]
				,[OVERWRITE]
				,[CSV_PATH]
				,[CSV_TOUT]
				,[CSV_APPEND]
				,[SPLIT_CHAR]
				,[KART_ITEM]
				,[COND_FROM]
				,[OPE_FROM]
				,[COND_TO]
				,[OPE_TO]
				,[COND_SUBJECT]
				,[OPE_SUBJECT]
				,[USER]
				,[PASS]
				,[SIWAKE_TYPE]
				,[SPLITC_CRLF]
			) SELECT
				']]><%= _db.Escape(destFmtName) %><![CDATA['
				,[ENABLED]
				,[DB_OR_CSV]
				,[DB_PATH]
				,[TBL_NAME]
				,[OVERWRITE]
				,[CSV_PATH]
				,[CSV_TOUT]
				,[CSV_APPEND]
				,[SPLIT_CHAR]
				,[KART_ITEM]
				,[COND_FROM]
				,[OPE_FROM]
				,[COND_TO]
				,[OPE_TO]
				,[COND_SUBJECT]
				,[OPE_SUBJECT]
				,[USER]
				,[PASS]
				,[SIWAKE_TYPE]
				,[SPLITC_CRLF]
			FROM [SIWAKE]
			WHERE [FMT_NAME] = ']]><%= _db.Escape(srcFmtName) %><![CDATA['
		     ]]>
    </SQL>

    sSQL = xSQL.Value.Trim().Replace(vbTab, " ")
    _db.Execute(sSQL)


    ' FIELD rows keep their ORD and SECTION values and only get the new FMT_NAME. A source with no
    ' FIELD rows inserts nothing here.
    xSQL = _
  <SQL>
    <![CDATA[
			INSERT INTO [FIELD](
				[ITEM_NAME]
				,[DB_ITEM_NAME]
				,[ITEM_TYPE]
				,[FMT_NAME]
				,[MULTILINE]
				,[ORD]
				,[SECTION]
				,[OTHER_TABLE]
			) SELECT
				[ITEM_NAME]
				,[DB_ITEM_NAME]
				,[ITEM_TYPE]
				,']]><%= _db.Escape(destFmtName) %><![CDATA['
				,[MULTILINE]
				,[ORD]
				,[SECTION]
				,[OTHER_TABLE]
			FROM [FIELD]
			WHERE [FMT_NAME] = ']]><%= _db.Escape(srcFmtName) %><![CDATA['
		     ]]>
  </SQL>

    sSQL = xSQL.Value.Trim().Replace(vbTab, " ")
    _db.Execute(sSQL)


  End Sub

  ''' <summary>
  ''' 仕訳設定一覧のスケール調整
  ''' </summary>
  ''' <param name="sender"></param>
  ''' <param name="e"></param>
  ''' <remarks></remarks>
  Private Sub SetteiSiwakeList_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized

    ' SourceInitialized fires before Loaded, so the scaling is applied before DisplayList fills
    ' the grid.
    CommonClass.WindowScale(Me)

  End Sub

#End Region

End Class
