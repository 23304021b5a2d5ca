' Lists orders from CHUMON whose billed amount differs from the received amount and whose
' confirmation-sent flag is 0. It lets the user record payments for them and saves the changed
' rows in one transaction. On load, the shop combo and the list of shop/payment pairs excluded
' from deposit tracking are read first, because every later display filters rows against that
' list. All rows live in data.Details, which is bound to grdList. The display, bulk-deposit,
' filter and convenience-store paths all read or rewrite that same collection, and btnUpdate_Click
' saves only rows whose IsDirty is set. After a successful save, an open OrderDetail window is
' told to refresh.
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Public Class PaymentList
    ''' <summary>
    ''' Database handle supplied by the caller; every query, the transaction and the rollback in
    ''' this window go through this one object.
    ''' </summary>
    Private _db As Tortevex.Tsuhan.Data.Database = Nothing
    ''' <summary>
    ''' Only Permission is read from this, to decide whether the bulk-deposit and save buttons stay
    ''' enabled.
    ''' </summary>
    Private _loginInfo As LoginInfo = Nothing
    ''' <summary>
    ''' Holds the rows shown in the grid; the display and convenience-store paths clear and refill
    ''' Details, and the other handlers edit its items in place.
    ''' </summary>
    Private data As New PaymentListViewModel
    ''' <summary>
    ''' Filled once by GetShiharaiInfo during Loaded and scanned by IsNyukinCheck for every row read
    ''' in btnDisplay_Click.
    ''' </summary>
    Private noManageSiharai As New List(Of Siharai)  '管理しない支払方法
    '#----------------------------------------------------------------------------
    ' コンストラクタ
    '#----------------------------------------------------------------------------
    Public Sub New(ByRef db As Tortevex.Tsuhan.Data.Database,
                   ByRef logInfo As LoginInfo)

        ' この呼び出しは、デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
        _loginInfo = logInfo
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：初期表示
    '#----------------------------------------------------------------------------
    Private Sub PaymentList_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' ショップコンボ設定
        Call SetShopCombo()
        ' 入金管理をしない支払方法を取得
        Call GetShiharaiInfo()
        ' ウィンドウの初期化
        Call InitialWindow()

        ' コンビニボタン非表示
        btnConvini.Visibility = Windows.Visibility.Collapsed

        ' 権限によるコントロール制御
        Select Case _loginInfo.Permission
            ' NO_ACCESS and ReadOnly both disable only bulk deposit and save, so display, filter
            ' and initialize stay usable; any other permission leaves both buttons enabled.
            Case LoginInfo.LOGIN_PERMISSION.NO_ACCESS,
                 LoginInfo.LOGIN_PERMISSION.ReadOnly
                ' 閲覧専用
                btnYmd.IsEnabled = False
                btnUpdate.IsEnabled = False
        End Select
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：終了ボタンクリック
    '#----------------------------------------------------------------------------
    Private Sub btnQuit_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnQuit.Click
        Close()
    End Sub

    '#----------------------------------------------------------------------------
    ' 関数：初期表示
    '#----------------------------------------------------------------------------
    Private Sub InitialWindow()
        ' Index 0 is the 全て entry that SetShopCombo always adds first, so this resets the shop
        ' condition; MakeDisplaySQL adds a shop filter only for indexes above 0.
        cboShop_id.SelectedIndex = 0
        ' A blank start date adds no lower bound and the end date defaults to today, so a fresh
        ' search covers every shipping date up to today.
        txtStDate.Text = String.Empty
        txtEdDate.SelectedDate = Date.Now.Date

        '表示データクリア
        data.Details.Clear()

        ' Rebinding after the clear makes the grid show the emptied collection.
        grdList.DataContext = data

        ' Focus goes to the start date so the user can type a search range straight away.
        Keyboard.Focus(txtStDate)
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：初期化ボタンクリック
    '#----------------------------------------------------------------------------
    Private Sub btnInitialize_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click
        ' ウィンドウの初期化
        Call InitialWindow()
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：全選択、全選択解除
    '#----------------------------------------------------------------------------
    Private Sub CheckAll(sender As Object, e As System.Windows.RoutedEventArgs)
        ' An indeterminate (no value) state is ignored, so a three-state box left in that state
        ' changes no rows.
        Dim cb As CheckBox = DirectCast(sender, CheckBox)
        If cb.IsChecked.HasValue Then
            ChangeCheckBox(cb.IsChecked.Value)
        End If
    End Sub
    Private Sub ChangeCheckBox(isChecked As Boolean)
        ' Every row is set, including rows collapsed by the payment filter, because Visibility is
        ' not checked here.
        For Each curData In data.Details
            If isChecked Then
                curData.IsChecked = True
            Else
                curData.IsChecked = False
            End If
        Next
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：表示クリック
    '#----------------------------------------------------------------------------
    Private Sub btnDisplay_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnDisplay.Click
        ' 表示
        data.Details.Clear()
        ' The old rows are cleared before reading, so a failed read leaves only the rows added
        ' before the error.
        grdList.DataContext = data

        Try
            Dim tmp As PaymentListDetail = Nothing
            ' The initial value does not matter; it is only the output buffer for
            ' DateTime.TryParse.
            Dim dbtmp As DateTime = DateTime.Now

            '読み込み処理
            Using dbDr As DataTable = _db.Read(MakeDisplaySQL)
                ' Rows arrive ordered by ID, so the grid shows them in ID order.
                For Each ddr As DataRow In dbDr.Rows
                    ' A row is skipped when its shop and payment method match an entry in
                    ' noManageSiharai; a row with a blank method is always kept.
                    If IsNyukinCheck(StringLib.NullToEmpty(ddr("ショップID").ToString), StringLib.NullToEmpty(ddr("支払方法").ToString)) Then
                        tmp = New PaymentListDetail
                        ' Rows start unchecked so bulk deposit touches only rows the user ticks.
                        tmp.IsChecked = False
                        tmp.ID = StringLib.EmptyToZeroI(ddr("ID").ToString)
                        tmp.Company = StringLib.NullToEmpty(ddr("会社名").ToString)
                        tmp.Simei = StringLib.NullToEmpty(ddr("氏名").ToString)
                        tmp.Tel = StringLib.NullToEmpty(ddr("電話番号").ToString)
                        tmp.OrderDate = StringLib.NullToEmpty(ddr("受注日").ToString)
                        tmp.SeiGaku = StringLib.EmptyToZeroD(ddr("請求額").ToString)
                        tmp.SyuDate = StringLib.NullToEmpty(ddr("出荷日").ToString)
                        ' A blank or unparsable 入金日 becomes Nothing, leaving the date cell empty.
                        If DateTime.TryParse(StringLib.NullToEmpty(ddr("入金日").ToString), dbtmp) Then
                            tmp.NyuDate = dbtmp
                        Else
                            tmp.NyuDate = Nothing
                        End If
                        ' A received amount of zero is shown as empty; for example 請求額 5000 with
                        ' 入金額 0 gives NyuGaku Nothing, and the save path writes Nothing back as 0.
                        If StringLib.EmptyToZeroD(ddr("入金額").ToString) <> 0 Then
                            tmp.NyuGaku = StringLib.EmptyToZeroD(ddr("入金額").ToString)
                        Else
                            tmp.NyuGaku = Nothing
                        End If
                        tmp.Payment = StringLib.NullToEmpty(ddr("支払方法").ToString)
                        ' Biko is filled from the TEL1 column, the same mapping DisplayConviniList
                        ' uses.
                        tmp.Biko = StringLib.NullToEmpty(ddr("TEL1").ToString)
                        tmp.OrderNo = StringLib.NullToEmpty(ddr("電子決済受付No").ToString)
                        tmp.IsMailSet = False
                        ' Loaded rows start clean, so Update writes nothing for a row until
                        ' something sets IsDirty.
                        tmp.IsDirty = False
                        tmp.Visibility = Windows.Visibility.Visible
                        data.Details.Add(tmp)
                    End If
                Next
            End Using
            grdList.DataContext = data

        Catch ex As Exception
            ' Errors are shown in a box; rows already added stay in the grid.
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)

        End Try
    End Sub

    '#----------------------------------------------------------------------------
    ' 関数：取得sql作成
    '#----------------------------------------------------------------------------
    Private Function MakeDisplaySQL() As String
        Dim sql As New StringBuilder

        sql.Length = 0
        sql.Append("SELECT")
        sql.Append(" [ID]")
        sql.Append(",[会社名]")
        sql.Append(",[氏名]")
        sql.Append(",[電話番号]")
        sql.Append(",[受注日]")
        sql.Append(",[請求額]")
        sql.Append(",[入金日]")
        sql.Append(",[入金額]")
        sql.Append(",[支払方法]")
        sql.Append(",[TEL1]")
        sql.Append(",[電子決済受付No]")
        sql.Append(",[出荷日]")
        sql.Append(",[ショップID]")
        sql.Append(" FROM [CHUMON]")
        ' Only orders whose billed and received amounts differ and whose confirmation has not been
        ' sent; once a save sets 入金確認送信 to 1, that order no longer appears.
        sql.Append(" WHERE [請求額] <> [入金額]")
        sql.Append(" AND [入金確認送信] = 0")
        ' Dates are compared as quoted text against 出荷日, escaped through the database object; an
        ' empty start box adds no lower bound.
        If String.IsNullOrEmpty(txtStDate.Text) = False Then
            sql.AppendFormat(" AND [出荷日] >= '{0}'", _db.Escape(txtStDate.Text))
        End If
        ' The end bound uses the date picker's Text, so its format follows the picker's display
        ' format; clearing the picker removes the upper bound.
        If String.IsNullOrEmpty(txtEdDate.Text) = False Then
            sql.AppendFormat(" AND [出荷日] <= '{0}'", _db.Escape(txtEdDate.Text))
        End If
        ' Index 0 is 全て, so a shop condition is added only when a specific shop is selected,
        ' matched on the combo's displayed text.
        If 0 < cboShop_id.SelectedIndex Then
            sql.AppendFormat(" AND [ショップID] = '{0}'", _db.Escape(cboShop_id.Text))
        End If
        sql.Append(" ORDER BY")
        sql.Append(" [ID]")

        Return sql.ToString
    End Function

    '#----------------------------------------------------------------------------
    ' 関数：店舗コンボ設定
    '#----------------------------------------------------------------------------
    Private Sub SetShopCombo()
        Dim sql As New StringBuilder
        ' 店舗取得
        sql.Append("SELECT")
        sql.Append(" [SHOP_ID]")
        sql.Append(" FROM [SHOP]")
        sql.Append(" ORDER BY")
        sql.Append(" [SHOP_ID]")

        ' Clearing first keeps repeated calls from duplicating entries and guarantees 全て sits at
        ' index 0.
        cboShop_id.Items.Clear()
        ' 「全て」をまず入力
        Dim cbi As ComboBoxItem = Nothing
        cbi = New ComboBoxItem
        cbi.Content = "全て"
        cboShop_id.Items.Add(cbi)

        Using dr As DataTable = _db.Read(sql.ToString)
            For Each ddr As DataRow In dr.Rows
                cbi = New ComboBoxItem
                ' Each shop ID becomes a plain text item, which MakeDisplaySQL later reads back
                ' through cboShop_id.Text.
                cbi.Content = StringLib.NullToEmpty(ddr("SHOP_ID").ToString)
                cboShop_id.Items.Add(cbi)
            Next
        End Using
    End Sub

    '#----------------------------------------------------------------------------
    ' 関数：入金管理をしない支払方法を取得
    '#----------------------------------------------------------------------------
    Private Sub GetShiharaiInfo()
        ' Cleared so the list holds only the pairs read in this call.
        noManageSiharai.Clear()

        Dim sql As New StringBuilder
        sql.Length = 0
        sql.Append("SELECT")
        sql.Append(" [SHOP_ID]")
        sql.Append(",[METHOD]")
        sql.Append(" FROM [PAYMENT]")
        ' A pair read here hides matching orders from the deposit list.
        sql.Append(" WHERE [NYUKIN] = 0")  '入金管理をしない
        sql.Append(" ORDER BY")
        sql.Append(" [SHOP_ID]")
        sql.Append(",[METHOD]")

        Using dr As DataTable = _db.Read(sql.ToString)
            Dim tmp As Siharai = Nothing
            For Each ddr As DataRow In dr.Rows
                tmp = New Siharai
                tmp.ShopId = StringLib.NullToEmpty(ddr("SHOP_ID").ToString)
                tmp.Payment = StringLib.NullToEmpty(ddr("METHOD").ToString)
                noManageSiharai.Add(tmp)
            Next
        End Using
    End Sub

    '#----------------------------------------------------------------------------
    ' 関数：入金確認チェックの処理
    '#----------------------------------------------------------------------------
    Private Function IsNyukinCheck(shopId As String, payment As String) As Boolean
        ' A blank payment method is kept without scanning the list.
        If String.IsNullOrEmpty(payment) Then
            Return True
        End If
        '入金管理をしない支払方法なら falseを返す
        For Each s As Siharai In noManageSiharai
            ' String.Compare without options is case-sensitive, and both shop and method must
            ' match; with (S1, 代引) in the list, an S1/代引 order is hidden while an S2/代引 order is
            ' shown.
            If String.Compare(s.ShopId, shopId) = 0 AndAlso
                    String.Compare(s.Payment, payment) = 0 Then
                Return False
            End If
        Next
        ' No match, or an empty list, means the order is tracked and shown.
        Return True
    End Function

    '#----------------------------------------------------------------------------
    ' イベント：一括入金ボタンのクリック
    '#----------------------------------------------------------------------------
    Private Sub btnYmd_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnYmd.Click
        ' The dialog supplies a payment method, a deposit date and a mail flag; cancelling leaves
        ' every row unchanged.
        Dim setAll As New PaymentSetAllDeposit(_db)
        setAll.Owner = Me
        setAll.ShowDialog()
        If setAll.IsCancel Then Return
        Dim shiharai As String = setAll.SetShiharai
        Dim nyuYmd As Date? = setAll.NyuYmd
        Dim isMailSet As Boolean = setAll.IsMailSet
        ' 一括入金設定を行う
        For Each c As PaymentListDetail In data.Details
            If c.IsChecked Then
                ' An empty method from the dialog applies the deposit to every checked row;
                ' otherwise only checked rows whose method compares equal are changed.
                If String.IsNullOrEmpty(shiharai) OrElse StringLib.CompareText(c.Payment, shiharai) = 0 Then

                    ' The received amount is set to the full billed amount, so a bulk deposit
                    ' always records full payment.
                    c.NyuGaku = c.SeiGaku
                    c.NyuDate = nyuYmd
                    c.IsMailSet = isMailSet
                    ' Unchecks only rows whose method equals the chosen one, so a later run for
                    ' another method does not touch them again.
                    If StringLib.CompareText(c.Payment, shiharai) = 0 Then
                        c.IsChecked = False
                    End If
                End If
            End If
        Next
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：更新処理
    '#----------------------------------------------------------------------------
    Private Sub btnUpdate_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnUpdate.Click
        ' No is the default button, so pressing Enter on the prompt does not save.
        If MessageBoxEx.Show(Me, "登録しますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        ' The original cursor is restored in Finally on both success and failure.
        Dim org As Cursor = Cursor
        Cursor = Cursors.Wait

        Try
            ' All UPDATEs run inside one transaction; setting Transaction to False after the loop
            ' ends it, and any exception rolls back so no partial save remains.
            _db.Transaction = True  'トランザクション開始

            ' 差分のあるデータの入金日、入金額、入金確認送信フラグを更新
            Dim sql As New StringBuilder
            For Each td In data.Details
                ' Only rows marked dirty are written; untouched rows produce no statement.
                If td.IsDirty Then
                    ' データあり
                    sql.Length = 0
                    sql.Append("UPDATE [CHUMON] SET")
                    If td.NyuDate.HasValue Then
                        ' The / in the format string is the current culture's date separator, not
                        ' a fixed slash.
                        sql.AppendFormat(" [入金日] = '{0}'", _db.Escape(td.NyuDate.Value.ToString("yyyy/MM/dd")))
                    Else
                        sql.Append(" [入金日] = NULL")
                    End If
                    If td.NyuGaku.HasValue Then
                        sql.AppendFormat(",[入金額] = {0}", td.NyuGaku.Value)
                    Else
                        ' An empty amount is stored as 0, which the display path turns back into
                        ' an empty cell.
                        sql.Append(",[入金額] = 0")
                    End If

                    ' The sent flag is only ever set to 1 here; once saved, the order drops out of
                    ' the next display because the query requires 0.
                    If td.IsMailSet Then
                        sql.Append(",[入金確認送信] = 1")
                    End If

                    sql.AppendFormat(" WHERE [ID] = {0}", td.ID)
                    '処理実行
                    _db.Execute(sql.ToString)
                End If
            Next

            _db.Transaction = False

            ' コミット後に差分フラグをクリア
            For Each savedRow In data.Details
                ' Flags are cleared only after the whole transaction succeeds; on failure they
                ' stay set, so a retry saves the same rows again.
                savedRow.IsDirty = False
            Next

            MessageBoxEx.Show(Me, "登録しました。", Title, MessageBoxButton.OK, MessageBoxImage.Information)

        Catch ex As Exception
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            ' Returning here also skips the OrderDetail refresh after a failed save.
            Return
        Finally
            Cursor = org
        End Try

        '入金処理が発生した場合、開いている受注詳細画面を更新する
        Dim detailWindow As OrderDetail = CommonClass.GetOrderDetailWindow
        ' An open order detail window reloads its mail status and deposit date so it matches the
        ' saved data.
        If detailWindow IsNot Nothing Then
            detailWindow.UpdateMailStatus()
            detailWindow.UpdateNyuYmd()
            detailWindow = Nothing
        End If
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：フィルタメニュークリック
    '#----------------------------------------------------------------------------
    Private Sub mnuFilter_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles mnuFilter.Click
        Dim filter As New PaymentListFilter(_db)
        filter.Owner = Me
        filter.ShowDialog()
        ' Cancelling keeps the current filter.
        If filter.IsCancel Then Return
        Dim shiharai As String = filter.SetShiharai
        ' An empty method from the dialog means every row is shown again.
        If String.IsNullOrEmpty(shiharai) Then
            ' フィルタ解除
            Call ReleaseFilter()
        Else
            ' フィルタ実行
            For Each d In data.Details
                ' Only Visibility changes; collapsed rows stay in Details, so check-all, bulk
                ' deposit and save still see them.
                If StringLib.CompareText(d.Payment, shiharai) = 0 Then
                    d.Visibility = Windows.Visibility.Visible
                Else
                    d.Visibility = Windows.Visibility.Collapsed
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Shows every row again without reloading anything from the database.
    ''' </summary>
    Private Sub ReleaseFilter()
        For Each d In data.Details
            d.Visibility = Windows.Visibility.Visible
        Next
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：入金確認メンテメニュークリック
    '#----------------------------------------------------------------------------
    Private Sub mnuDepositBase_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles mnuDepositBase.Click
        Dim base As New PaymentListBase(_db)
        base.Owner = Me
        ' The dialog is modal, and nothing in this window is reloaded after it closes.
        base.ShowDialog()
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：コンビニ入金チェックのクリック
    '#----------------------------------------------------------------------------
    Private Sub btnConvini_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnConvini.Click
        ' This button is collapsed in Loaded, so this path runs only if it is made visible again.
        Dim check As New PaymentConvini(_db, _loginInfo)
        check.Owner = Me
        check.ShowDialog()
        ' The check's result replaces the current list.
        DisplayConviniList(check.Result)
    End Sub
    ''' <summary>
    ''' Replaces the list with one row per result ID, each prefilled as fully paid, checked,
    ''' mail-flagged and dirty, so pressing Update saves them directly.
    ''' </summary>
    Private Sub DisplayConviniList(result As List(Of PaymentConvini.ResultData))
        ' 表示
        data.Details.Clear()
        grdList.DataContext = data

        Try
            Dim sql As New StringBuilder

            sql.Length = 0
            sql.Append("SELECT")
            sql.Append(" [ID]")
            sql.Append(",[会社名]")
            sql.Append(",[氏名]")
            sql.Append(",[電話番号]")
            sql.Append(",[受注日]")
            sql.Append(",[請求額]")
            sql.Append(",[入金日]")
            sql.Append(",[入金額]")
            sql.Append(",[支払方法]")
            sql.Append(",[TEL1]")
            sql.Append(",[電子決済受付No]")
            sql.Append(",[出荷日]")
            sql.Append(",[ショップID]")
            sql.Append(" FROM [CHUMON]")
            ' Each result ID is appended unquoted as a number, giving one query per ID; IDs with
            ' no matching order add no row.
            sql.Append(" WHERE [ID] = ")

            Dim tmp As PaymentListDetail = Nothing
            Dim dbtmp As DateTime = DateTime.Now

            For Each r In result
                Using dt As DataTable = _db.Read(sql.ToString & r.ID.ToString)
                    If 0 < dt.Rows.Count Then
                        Dim ddr As DataRow = dt.Rows.Item(0)
                        tmp = New PaymentListDetail
                        tmp.IsChecked = True
                        tmp.ID = StringLib.EmptyToZeroI(ddr("ID").ToString)
                        tmp.Company = StringLib.NullToEmpty(ddr("会社名").ToString)
                        tmp.Simei = StringLib.NullToEmpty(ddr("氏名").ToString)
                        tmp.Tel = StringLib.NullToEmpty(ddr("電話番号").ToString)
                        tmp.OrderDate = StringLib.NullToEmpty(ddr("受注日").ToString)
                        tmp.SeiGaku = StringLib.EmptyToZeroD(ddr("請求額").ToString)
                        tmp.SyuDate = StringLib.NullToEmpty(ddr("出荷日").ToString)
                        ' The deposit date comes from the result rather than from the database; an
                        ' unparsable value leaves it empty.
                        If DateTime.TryParse(r.NyuYmd, dbtmp) Then
                            tmp.NyuDate = dbtmp
                        Else
                            tmp.NyuDate = Nothing
                        End If
                        ' The received amount is set equal to the billed amount, as in bulk
                        ' deposit.
                        tmp.NyuGaku = tmp.SeiGaku
                        tmp.Payment = StringLib.NullToEmpty(ddr("支払方法").ToString)
                        tmp.Biko = StringLib.NullToEmpty(ddr("TEL1").ToString)
                        tmp.OrderNo = StringLib.NullToEmpty(ddr("電子決済受付No").ToString)
                        tmp.IsMailSet = True
                        tmp.IsDirty = True
                        tmp.Visibility = Windows.Visibility.Visible
                        data.Details.Add(tmp)
                    End If
                End Using
            Next
            grdList.DataContext = data

        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
        End Try
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：ローディングした時、行数を設定する
    '#----------------------------------------------------------------------------
    Private Sub grdList_LoadingRow(sender As Object, e As System.Windows.Controls.DataGridRowEventArgs) Handles grdList.LoadingRow
        ' GetIndex is zero-based, so the header shows 1 for the first row.
        e.Row.Header = (e.Row.GetIndex + 1).ToString
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：Enterキーで編集を確定する
    '#----------------------------------------------------------------------------
    Private Sub grdList_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles grdList.PreviewKeyDown
        Dim focusedElement As UIElement = DirectCast(e.OriginalSource, UIElement)
        ' On Enter the pending grid edit is committed, so the typed value reaches the row object
        ' before the user clicks Update.
        If e.Key = Key.Enter AndAlso focusedElement IsNot Nothing Then
            grdList.CommitEdit()
        End If
    End Sub

    '#----------------------------------------------------------------------------
    ' イベント：SourceInitialized後
    '#----------------------------------------------------------------------------
    Private Sub PaymentList_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
        ' SourceInitialized fires after the window handle exists and before the window is shown,
        ' so scaling is applied before first display.
        CommonClass.WindowScale(Me)
    End Sub

    '#----------------------------------------------------------------------------
    ' 構造体：支払毎の管理なしの支払方法情報
    '#----------------------------------------------------------------------------
    Private Class Siharai
        ''' <summary>
        ''' One shop/payment pair from PAYMENT with NYUKIN = 0; both properties default to empty
        ''' strings.
        ''' </summary>
        Public Property ShopId As String = String.Empty
        Public Property Payment As String = String.Empty
    End Class
End Class
