' Shows the items of one shop in a grid, filtered by name, kana and ID, and lets the user open
' item details, delete checked items, or pick one item and close. On Loaded the shop combo is
' filled from the SHOP table first, then InitialWindow selects a shop, clears the filters and
' grid, and hides or disables buttons by mode and login permission. Search builds a SELECT from
' the combo and filter boxes, reads it through the shared Database, and copies each row into a
' display table of formatted strings bound to grdList. Delete and AutoSearch refresh by calling
' the Search handler. In Search mode SelectId holds the chosen item ID once the window has closed,
' and stays empty if nothing was chosen.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class ItemList

#Region " メンバー宣言 "

    ''' <summary>
    ''' Column names shared by the display table and the database rows read in btnSearch_Click;
    ''' ISCHECKED exists only in the display table, and SHOPID is read from the database column
    ''' "SHOP_ID" instead.
    ''' </summary>
    Private Class ListColumnName
        Public Const ISCHECKED As String = "ISCHECKED"
        Public Const ITEMID As String = "ITEM_ID"
        Public Const ITEMMEI As String = "ITEM_NAME"
        Public Const ITEMKANA As String = "ITEM_KANA"
        Public Const GENKA As String = "GENKA"
        Public Const TANKA As String = "PRICE"
        Public Const TANI As String = "TANI"
        Public Const TAXDIV As String = "TAX_DIV"
        Public Const CARRIDIV As String = "CARRI_DIV"
        Public Const SORTKEY As String = "SORT_KEY"
        Public Const SHOPID As String = "SHOPID"
        Public Const REDUCEDKBN As String = "REDUCEDKBN"
    End Class

    ''' <summary>
    ''' List shows the check column with add, detail and delete buttons and hides Select; Search
    ''' hides those and makes a double-click or Select pick the row and close.
    ''' </summary>
    Public Enum ModeKind
        ''' <summary>一覧データ</summary>
        List
        ''' <summary>検索データ</summary>
        Search
    End Enum

    Private _db As Database = Nothing
    Private _loginInfo As LoginInfo = Nothing
    ''' <summary>
    ''' Defaults to List; read by InitialWindow (on Loaded and on Clear) and by Row_DoubleClick.
    ''' </summary>
    Private _mode As ModeKind = ModeKind.List
    ''' <summary>
    ''' When not empty, InitialWindow selects this shop and locks the combo.
    ''' </summary>
    Private _shopId As String = String.Empty
    ''' <summary>
    ''' Stays empty until SelectDetail stores the ITEM_ID of the selected row.
    ''' </summary>
    Private _selectId As String = String.Empty

    ''' <summary>
    ''' Backing list of the shop combo; SetShopCombo adds one ShopData per SHOP row, in SHOP_ID
    ''' order.
    ''' </summary>
    Private shops As New List(Of ShopData)

#End Region

#Region " プロパティ "

    ''' <summary>
    ''' Set before the window loads so InitialWindow applies the matching button layout.
    ''' </summary>
    Public WriteOnly Property Mode() As ModeKind
        Set(ByVal value As ModeKind)
            _mode = value
        End Set
    End Property
    ''' <summary>
    ''' Set before Loaded; if the value matches no loaded SHOP_ID the combo ends with no selection
    ''' and InitialWindow falls back to the first shop.
    ''' </summary>
    Public WriteOnly Property ShopId() As String
        Set(ByVal value As String)
            _shopId = value
        End Set
    End Property
    Public ReadOnly Property SelectId() As String
        Get
            Return _selectId
        End Get
    End Property
#End Region

#Region " メソット "

    Public Sub New(ByRef db As Database, ByRef logInfo As LoginInfo)

        ' この呼び出しは、デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        _loginInfo = logInfo

        ' btnDelete has no Handles clause, so this line is the only thing that connects the Delete
        ' button to its handler.
        AddHandler btnDelete.Click, AddressOf btnDelete_Click

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：コントロールイベント(ItemList.Loaded)
    '　引数：sender       コントロール
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub ItemList_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded

        ' The combo must hold the shops before InitialWindow selects one by value, so this order
        ' matters.
        SetShopCombo()

        InitialWindow()

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「終了」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Me.Close()
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：画面初期化
    '　引数：
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub InitialWindow()

        ' A fixed shop locks the combo so searches, new items and deletes stay within that shop.
        If Not String.IsNullOrEmpty(_shopId) Then
            cboShop.SelectedValue = _shopId
            cboShop.IsEnabled = False
        End If

        ' Falls back to the first shop when nothing is selected; with zero shops the combo stays
        ' unselected.
        If cboShop.SelectedIndex = -1 AndAlso 0 < shops.Count Then
            cboShop.SelectedValue = shops(0).ID
        End If

        txtItemName.Clear()
        txtItemKana.Clear()
        txtItemId.Clear()

        ' The previous result table is disposed before the grid is unbound, leaving no rows until
        ' the next search.
        If grdList.DataContext IsNot Nothing Then
            CType(grdList.DataContext, DataTable).Dispose()
        End If
        grdList.DataContext = Nothing

        ' Only visibility is changed per mode; nothing in this window makes these controls visible
        ' again.
        Select Case _mode
            Case ModeKind.List
                btnSelect.Visibility = Windows.Visibility.Collapsed
            Case ModeKind.Search
                grdList.Columns(0).Visibility = Windows.Visibility.Collapsed
                btnNewDetail.Visibility = Windows.Visibility.Collapsed
                btnDetail.Visibility = Windows.Visibility.Collapsed
                btnDelete.Visibility = Windows.Visibility.Collapsed
        End Select

        ' NO_ACCESS and ReadOnly disable adding and deleting; Detail stays enabled, so items can
        ' still be opened.
        Select Case _loginInfo.Permission
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS, LoginInfo.LOGIN_PERMISSION.ReadOnly
                btnNewDetail.IsEnabled = False
                btnDelete.IsEnabled = False
        End Select

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「クリア」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnInitialize_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click
        InitialWindow()
        Keyboard.Focus(txtItemName)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「全選択」チェッククリックイベント
    '　引数：sender       チェックボックス
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub CheckAll(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        ' Every row's ISCHECKED follows the header box; IsChecked is nullable, so an indeterminate
        ' state (Nothing) unchecks all rows because only True matches.
        Dim chkAll As CheckBox = CType(sender, CheckBox)
        If grdList.DataContext Is Nothing Then Return
        For Each row As DataRow In CType(grdList.DataContext, DataTable).Rows
            If chkAll.IsChecked = True Then
                row.Item("ISCHECKED") = True
            Else
                row.Item("ISCHECKED") = False
            End If
        Next

    End Sub

    ''' <summary>
    ''' Double-clicking a row opens it for editing in List mode, or selects it and closes in Search
    ''' mode.
    ''' </summary>
    Private Sub Row_DoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Input.MouseEventArgs)

        Select Case _mode
            Case ModeKind.List : ShowDetail(False)
            Case ModeKind.Search : SelectDetail()
        End Select

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「検索」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnSearch_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSearch.Click

        ' The old table is disposed before the new read, so even a failed search leaves nothing
        ' worth keeping.
        If grdList.DataContext IsNot Nothing Then
            CType(grdList.DataContext, DataTable).Dispose()
        End If

        Try

            ' The raw table is disposed when the Using ends; only the copied display table eDt
            ' stays bound to the grid.
            Using dt As DataTable = _db.Read(MakeDisplaySQL())

                Dim eDt As DataTable = MakeDisplayDataTable()
                Dim eRow As DataRow = Nothing
                For Each dr As DataRow In dt.Rows

                    eRow = eDt.NewRow()

                    eRow.Item(ListColumnName.ISCHECKED) = False
                    eRow.Item(ListColumnName.ITEMID) = StringLib.NullToEmpty(dr.Item(ListColumnName.ITEMID).ToString)
                    eRow.Item(ListColumnName.ITEMMEI) = StringLib.NullToEmpty(dr.Item(ListColumnName.ITEMMEI).ToString)
                    eRow.Item(ListColumnName.ITEMKANA) = StringLib.NullToEmpty(dr.Item(ListColumnName.ITEMKANA).ToString)
                    ' GENKA keeps two decimals with thousands separators, e.g. 1234.5 becomes
                    ' "1,234.50"; TANKA is shown as a whole number, e.g. 98000 becomes "98,000".
                    ' Both become strings, so grid sorting on them is textual.
                    eRow.Item(ListColumnName.GENKA) = String.Format("{0:#,##0.00}", StringLib.EmptyToZeroD(dr.Item(ListColumnName.GENKA).ToString))
                    eRow.Item(ListColumnName.TANKA) = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(dr.Item(ListColumnName.TANKA).ToString))
                    eRow.Item(ListColumnName.TANI) = StringLib.NullToEmpty(dr.Item(ListColumnName.TANI).ToString)

                    ' Code 1 is shown as 抜き and 2 as 込み; any other value leaves the cell DBNull,
                    ' which the grid shows blank.
                    Select Case StringLib.EmptyToZeroI(dr.Item(ListColumnName.TAXDIV).ToString)
                        Case 1 : eRow.Item(ListColumnName.TAXDIV) = "抜き"
                        Case 2 : eRow.Item(ListColumnName.TAXDIV) = "込み"
                        Case Else
                    End Select

                    ' Shipping code 1 is shown as 別 and 2 as 込み; other values leave the cell
                    ' blank.
                    Select Case StringLib.EmptyToZeroI(dr.Item(ListColumnName.CARRIDIV).ToString)
                        Case 1 : eRow.Item(ListColumnName.CARRIDIV) = "別"
                        Case 2 : eRow.Item(ListColumnName.CARRIDIV) = "込み"
                        Case Else
                    End Select

                    eRow.Item(ListColumnName.SORTKEY) = StringLib.NullToEmpty(dr.Item(ListColumnName.SORTKEY).ToString)
                    ' The database column is SHOP_ID, while the display table calls it SHOPID.
                    eRow.Item(ListColumnName.SHOPID) = StringLib.NullToEmpty(dr.Item("SHOP_ID").ToString)

                    ' Unlike the tax and shipping codes, 0 is a valid code here (通常); 1 is 軽減 and
                    ' anything else stays blank.
                    Select Case StringLib.EmptyToZeroI(dr.Item(ListColumnName.REDUCEDKBN).ToString)
                        Case 0 : eRow.Item(ListColumnName.REDUCEDKBN) = "通常"
                        Case 1 : eRow.Item(ListColumnName.REDUCEDKBN) = "軽減"
                        Case Else
                    End Select

                    eDt.Rows.Add(eRow)

                Next

                ' ShowDetail, SelectDetail, CheckAll and the delete loop all read from this bound
                ' table.
                grdList.DataContext = eDt

            End Using

        Catch ex As Exception
            ' A failure in the read or the row copy is only shown as an error; this call binds no
            ' rows.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try

    End Sub

    ''' <summary>
    ''' Builds the item query for the selected shop; each non-empty filter box adds a contains-match
    ''' LIKE '%value%' on its column. Values pass through _db.Escape and are embedded in quotes,
    ''' giving, e.g., WHERE [SHOP_ID] = '&lt;shop&gt;' AND [ITEM_NAME] LIKE '%&lt;name&gt;%' ORDER
    ''' BY [ITEM_ID].
    ''' </summary>
    Private Function MakeDisplaySQL() As String

        Dim sql As New Text.StringBuilder
        sql.Length = 0

        sql.Append("SELECT")
        sql.Append(" *")
        sql.Append(" FROM [ITEM]")
        sql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(DirectCast(cboShop.SelectedValue, String)))

        If Not String.IsNullOrEmpty(txtItemName.Text) Then
            sql.AppendFormat(" AND [ITEM_NAME] LIKE '%{0}%'", _db.Escape(txtItemName.Text))
        End If

        If Not String.IsNullOrEmpty(txtItemKana.Text) Then
            sql.AppendFormat(" AND [ITEM_KANA] LIKE '%{0}%'", _db.Escape(txtItemKana.Text))
        End If

        If Not String.IsNullOrEmpty(txtItemId.Text) Then
            sql.AppendFormat(" AND [ITEM_ID] LIKE '%{0}%'", _db.Escape(txtItemId.Text))
        End If

        sql.Append(" ORDER BY")
        sql.Append(" [ITEM_ID]")

        Return sql.ToString

    End Function

    ''' <summary>
    ''' All columns are strings except ISCHECKED, which is Boolean so CheckAll and the delete loop
    ''' can store and test True/False. Names here must match those written in btnSearch_Click.
    ''' </summary>
    Private Function MakeDisplayDataTable() As DataTable

        Dim dt As New DataTable

        dt.Columns.Add(ListColumnName.ISCHECKED, GetType(Boolean))
        dt.Columns.Add(ListColumnName.ITEMID, GetType(String))
        dt.Columns.Add(ListColumnName.ITEMMEI, GetType(String))
        dt.Columns.Add(ListColumnName.ITEMKANA, GetType(String))
        dt.Columns.Add(ListColumnName.GENKA, GetType(String))
        dt.Columns.Add(ListColumnName.TANKA, GetType(String))
        dt.Columns.Add(ListColumnName.TANI, GetType(String))
        dt.Columns.Add(ListColumnName.TAXDIV, GetType(String))
        dt.Columns.Add(ListColumnName.CARRIDIV, GetType(String))
        dt.Columns.Add(ListColumnName.SORTKEY, GetType(String))
        dt.Columns.Add(ListColumnName.SHOPID, GetType(String))
        dt.Columns.Add(ListColumnName.REDUCEDKBN, GetType(String))

        Return dt

    End Function

    '-------------------------------------------------------------------------------
    '　機能：コントロールイベント(詳細表示)
    '　引数：isNew        新規ならTrue
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub ShowDetail(ByVal isNew As Boolean)

        ' The detail window is modal and owned by this one; the list is not searched again after
        ' it closes.
        Dim detail As New ItemDetail(_db, _loginInfo)

        detail.Owner = Me
        If Not isNew Then
            ' Editing needs a selected row, otherwise nothing opens; a new item gets only the
            ' combo's shop and no item ID.
            If grdList.SelectedItem Is Nothing Then Return
            Dim selectRow As DataRowView = CType(grdList.SelectedItem, DataRowView)
            detail.ShopId = StringLib.NullToEmpty(selectRow.Item(ListColumnName.SHOPID).ToString)
            detail.ItemId = StringLib.NullToEmpty(selectRow.Item(ListColumnName.ITEMID).ToString)
        Else
            detail.ShopId = DirectCast(cboShop.SelectedValue, String)
        End If
        detail.ShowDialog()

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「明細」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnOrderDetail_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnDetail.Click
        ShowDetail(False)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「追加」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnNewDetail_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnNewDetail.Click
        ShowDetail(True)
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「削除」クリックイベント(コンストラクタで AddHandler)
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        ' Without a bound table there is nothing checked to delete; the confirmation defaults to
        ' No.
        If grdList.DataContext Is Nothing Then Return

        If MessageBoxEx.Show(Me, "チェックされた商品を削除しますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Return
        End If

        ' The cursor is saved so Finally restores it whether the deletes succeed or fail.
        Dim cr As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.Wait

            ' Each checked row is deleted under the shop it was read from.
            For Each row As DataRow In CType(grdList.DataContext, DataTable).Rows
                ' Each checked row is deleted by its own Execute call; an exception stops the
                ' loop, keeps the deletes already run, skips the refresh and shows the error.
                If CBool(row.Item(ListColumnName.ISCHECKED)) Then
                    _db.Execute("DELETE FROM [ITEM] WHERE [SHOP_ID] = @SHOP_ID AND [ITEM_ID] = @ITEM_ID",
                                {New Database.Parameter("@SHOP_ID", Database.ParameterTypeKind.NVarchar, row.Item(ListColumnName.SHOPID).ToString),
                                 New Database.Parameter("@ITEM_ID", Database.ParameterTypeKind.NVarchar, row.Item(ListColumnName.ITEMID).ToString)})
                End If
            Next

            ' Re-runs the search with the current filters, so deleted items disappear and every
            ' new row starts unchecked.
            btnSearch_Click(sender, Nothing)

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = cr
        End Try

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：コントロールイベント(キー入力による検索)
    '　引数：sender       ボタン
    '　戻値：
    '-------------------------------------------------------------------------------
    Friend Sub AutoSearch(ByRef sender As Object)

        ' Same effect as clicking Search with the current shop and filter boxes.
        btnSearch_Click(sender, Nothing)

    End Sub

    '-------------------------------------------------------------------------------
    '　機能：「選択」クリックイベント
    '　引数：sender       ボタン
    '　　　：e            イベント発生時の引数
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub btnSelect_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnSelect.Click
        SelectDetail()
    End Sub

    '-------------------------------------------------------------------------------
    '　機能：選択処理
    '　引数：
    '　戻値：
    '-------------------------------------------------------------------------------
    Private Sub SelectDetail()

        ' With no selection the window stays open and the previous _selectId is kept.
        If grdList.SelectedItem Is Nothing Then Return

        Dim selectRow As DataRowView = CType(grdList.SelectedItem, DataRowView)
        _selectId = StringLib.NullToEmpty(selectRow.Item(ListColumnName.ITEMID).ToString)

        Me.Close()

    End Sub

    Private Sub SetShopCombo()

        ' The combo is unbound while shops is being filled, then bound again to the list.
        cboShop.ItemsSource = Nothing

        ' The XML literal holds the query as multi-line text; its Value is trimmed and tabs become
        ' spaces, while line breaks remain and act as SQL whitespace.
        Dim sql As XElement = _
            <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>

        Dim reSql As String = sql.Value.Trim.Replace(vbTab, " ")

        Using dt As DataTable = _db.Read(reSql)
            For Each dr As DataRow In dt.Rows
                shops.Add(New ShopData(StringLib.NullToEmpty(dr.Item("SHOP_ID").ToString), StringLib.NullToEmpty(dr.Item("SHOP_NAME").ToString)))
            Next
        End Using

        cboShop.ItemsSource = shops

    End Sub

    Private Sub grdList_LoadingRow(ByVal sender As Object, ByVal e As System.Windows.Controls.DataGridRowEventArgs) Handles grdList.LoadingRow

        ' Row headers show a 1-based number, e.g. index 0 shows "1"; it is set each time a row is
        ' loaded.
        e.Row.Header = (e.Row.GetIndex + 1).ToString

    End Sub

    Private Sub ItemList_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized

        ' Runs once the window's native handle exists, before the window is first shown.
        Call CommonClass.WindowScale(Me)

    End Sub

#End Region

End Class
