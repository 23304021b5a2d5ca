' Runs part of the order-detail window: the customer and item search dialogs, the customer memo
' and previous-order-date lookups, the status text for print, and dirty-flag tracking for the
' inputs. A customer pick clears the screen and fills the buyer and destination boxes. It then
' appends the customer's detail lines to detailData and rebuilds data.Details from every row of
' that table. After a detail change, NotifyCalc and then NotifyDirty are signalled. The shared
' state is _db for all SQL, detailData and data.Details for lines, prevTelValue for the phone
' focus pair, and isDirtyData, which every change handler funnels into through SetDirtyData.
Imports System.Text
Imports System.Net.Mail
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports System.Windows.Controls.Primitives
Imports System.Data.Common
Imports Tortevex.Tsuhan

Partial Public Class OrderDetail
    Inherits System.Windows.Window

#Region "顧客呼出処理"

    ''' <summary>
    ''' Opens the customer search modally and does nothing unless a result was chosen. It copies the
    ''' customer into the buyer fields and uses the buyer as the default destination. It looks up
    ''' the memo and last order, turns each returned detail into a detailData row, then rebuilds the
    ''' bound Details list from the whole table.
    ''' </summary>
    Private Sub btnCustSearch_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnCustSearch.Click
        Dim odsc As New OrderDetailSerachCus(_db)
        odsc.Owner = Me
        odsc.ShowDialog()

        If odsc.ResultData Is Nothing Then
            Exit Sub
        End If

        ' The screen is cleared only once a customer is picked, so cancelling the search keeps the
        ' order in progress.
        Me.ClearScreen()

        Me.lblCustNo.Content = odsc.ResultData.No
        Me.txtCompany.Text = odsc.ResultData.Company
        Me.txtDivision.Text = odsc.ResultData.Division
        Me.txtSimei.Text = odsc.ResultData.Simei
        Me.txtKana.Text = odsc.ResultData.Kana
        Me.txtYubin.Text = odsc.ResultData.Yubin
        Me.txtJusyo.Text = odsc.ResultData.Jusyo
        Me.txtTel.Text = odsc.ResultData.Tel
        Me.txtEmail.Text = odsc.ResultData.EMail

        ' The destination fields start as a copy of the buyer, so an order with no separate
        ' recipient ships to the customer; SetSoufuInfo runs only after they are filled.
        Me.txtZCompany.Text = Me.txtCompany.Text
        Me.txtZDivision.Text = Me.txtDivision.Text
        Me.txtZSimei.Text = Me.txtSimei.Text
        Me.txtZYubin.Text = Me.txtYubin.Text
        Me.txtZJusyo.Text = Me.txtJusyo.Text
        Me.txtZTel.Text = Me.txtTel.Text
        Me.SetSoufuInfo()

        _prevInfo.Clear()
        _prevInfo.Tel = Me.txtTel.Text
        _prevInfo.EMail = Me.txtEmail.Text

        ' The loop below reads _zeiInfo.IsExistReduced, so the tax-rate setup comes before any
        ' detail rows are built.
        Me.SetTaxRate()

        ' The memo and previous-order lookup runs only for a customer that has a number; the
        ' number text is converted with EmptyToZeroL before the query.
        If String.IsNullOrEmpty(odsc.ResultData.No) = False Then
            GetCustInfoFromCustNo(Common.StringLib.EmptyToZeroL(odsc.ResultData.No), Me.txtTel.Text)
        End If

        Dim dr As DataRow = Nothing
        ' Every returned line goes to destination 1 with shipping class 0, no ship date and no
        ' memo. Tax class 1 maps to ZEIKBN_EXCLUDE and any other value to ZEIKBN_INCLUDE. The
        ' reduced-rate class is copied only when a reduced rate exists; otherwise it is forced to
        ' "0".
        For Each result As OrderDetailSerachCus.ResultDetail In odsc.ResultData.Detail
            dr = detailData.NewRow()
            dr("送付先") = "1"
            dr("商品ID") = result.ItemId
            dr("商品名") = result.ItemMei
            dr("カラー") = result.Color
            dr("サイズ") = result.Size
            dr("原価") = result.Genka
            dr("単価") = result.Tanka
            dr("数量") = result.Suryo
            dr("金額") = result.Total
            Select Case result.ZeiKbn
                Case 1
                    dr("税区分") = ZEIKBN_EXCLUDE
                Case Else
                    dr("税区分") = ZEIKBN_INCLUDE
            End Select
            dr("出荷区分") = 0
            dr("出荷日") = String.Empty
            dr("メモ") = String.Empty
            dr("送付先名") = txtZSimei.Text
            If _zeiInfo.IsExistReduced Then
                dr("軽減区分") = result.ReducedKbn.ToString()
            Else
                dr("軽減区分") = (0).ToString()
            End If

            detailData.Rows.Add(dr)
        Next

        '表示テーブルを更新
        Dim detail As Detail = Nothing
        ' Details is rebuilt from every row of detailData, not only the rows just added, so the
        ' grid mirrors the table exactly.
        data.Details.Clear()

        For Each drd As DataRow In detailData.Rows
            detail = New Detail
            detail.SoufuNo = Common.StringLib.EmptyToZeroI(drd("送付先").ToString)
            detail.ItemId = Common.StringLib.NullToEmpty(drd("商品ID").ToString)
            detail.ItemMei = Common.StringLib.NullToEmpty(drd("商品名").ToString)
            detail.Color = Common.StringLib.NullToEmpty(drd("カラー").ToString)
            detail.Size = Common.StringLib.NullToEmpty(drd("サイズ").ToString)
            detail.Genka = Common.StringLib.EmptyToZeroD(drd("原価").ToString)
            detail.Tanka = Common.StringLib.EmptyToZeroD(drd("単価").ToString)
            detail.Suryo = Common.StringLib.EmptyToZeroD(drd("数量").ToString)
            detail.Kingaku = Common.StringLib.EmptyToZeroD(drd("金額").ToString)
            detail.ZeiKbn = Common.StringLib.NullToEmpty(drd("税区分").ToString)
            detail.SyuKbn = Common.StringLib.EmptyToZeroS(drd("出荷区分").ToString)
            ' A blank ship date becomes Nothing; non-blank text goes through DateTime.Parse, which
            ' throws if the stored text is not a date.
            If String.IsNullOrEmpty(drd("出荷日").ToString) = False Then
                detail.SyuYmd = DateTime.Parse(drd("出荷日").ToString)
            Else
                detail.SyuYmd = Nothing
            End If
            ' Reading a column that the table does not have throws, so a missing destination-name
            ' column falls back to an empty name instead of aborting the rebuild.
            Try
                detail.ZSimei = Common.StringLib.NullToEmpty(drd("送付先名").ToString)
            Catch
                detail.ZSimei = String.Empty
            End Try
            detail.Memo = Common.StringLib.NullToEmpty(drd("メモ").ToString)

            detail.SvItemId = detail.ItemId
            detail.RecNo = String.Empty

            detail.ReducedKbn = Common.StringLib.NullToEmpty(drd("軽減区分").ToString)
            data.Details.Add(detail)
        Next

        'NotifyCalc
        NotifyCalc.GetInstance().Calc()
        ' Set Dirty
        NotifyDirty.GetInstance().Dirty()
        ' 送り先の初期値設定
        Me.SetTransferDefValue()
    End Sub

#End Region

#Region "商品検索呼出処理"

    ''' <summary>
    ''' Opens the item list in search mode for the current shop. If an id was picked, it loads the
    ''' item and appends one line with quantity 1 and amount equal to the unit price. Any failure,
    ''' including the item load, is shown as an error box and nothing is added.
    ''' </summary>
    Private Sub btnItemSearch_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnItemSearch.Click
        Dim form = New ItemList(_db, _loginInfo)
        form.Owner = Me
        form.Mode = ItemList.ModeKind.Search
        form.ShopId = Me.cboShop_id.Text
        form.ShowDialog()

        If String.IsNullOrEmpty(form.SelectId) = False Then
            Try
                Dim item As New Data.Item(_db, Me.cboShop_id.Text, form.SelectId)
                ' The selected destination tab index is used as the line's destination number.
                ' Index 0 is never used as a number, so 0 or -1 becomes 1 and tab 1 is selected to
                ' match.
                Dim soufuNo As Integer = Me.tabSoufu.SelectedIndex
                If soufuNo < 1 Then
                    soufuNo = 1
                    Me.tabSoufu.SelectedIndex = 1
                End If

                Dim detail As New Detail
                detail.SoufuNo = soufuNo
                detail.ItemId = item.ItemId
                detail.ItemMei = item.ItemName
                detail.Color = String.Empty
                detail.Size = String.Empty
                detail.Genka = item.Genka
                detail.Tanka = item.Price
                detail.Suryo = 1
                detail.Kingaku = item.Price
                ' Only TaxDivKind._01_Exclude yields ZEIKBN_EXCLUDE; every other tax division is
                ' treated as tax-included, matching the mapping in the customer search.
                Select Case item.TaxDiv
                    Case Tortevex.Tsuhan.Data.Item.TaxDivKind._01_Exclude
                        detail.ZeiKbn = ZEIKBN_EXCLUDE
                    Case Else
                        detail.ZeiKbn = ZEIKBN_INCLUDE
                End Select
                detail.SyuKbn = 0
                detail.SyuYmd = Nothing
                detail.Memo = String.Empty
                detail.ZSimei = Me.txtZSimei.Text
                detail.SvItemId = detail.ItemId
                detail.RecNo = String.Empty
                detail.ReducedKbn = GetDefaultReducedKbn(item.ReducedKbn).ToString()

                Me.data.Details.Add(detail)

                'NotifyCalc
                NotifyCalc.GetInstance().Calc()
                ' Set Dirty
                NotifyDirty.GetInstance().Dirty()

            Catch ex As Exception
                MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            End Try
        End If
    End Sub

#End Region

#Region "ワッペン印字処理"

    ''' <summary>
    ''' A non-blank cancel date returns "キャンセル" alone. Otherwise it joins "未出荷/" for no ship date
    ''' and "未入金/" for no payment date, then drops the final slash. Example: unshipped and unpaid
    ''' gives "未出荷/未入金/", then "未出荷/未入金". Shipped and paid gives an empty string.
    ''' </summary>
    Private Function MakeStatusWord(ByRef dr As DataRow) As String
        Dim strSql As String

        Dim sb As New StringBuilder

        If String.IsNullOrEmpty(dr("キャンセル日").ToString) = False Then
            Return "キャンセル"
        End If

        If String.IsNullOrEmpty(dr("出荷日").ToString) Then
            '--- 出荷を確認する
            sb.Append("未出荷/")
        End If

        ' Unpaid is reported only when the order's payment method counts as awaiting payment. A
        ' method whose NYUKIN is 0 suppresses it, and a method not found in PAYMENT leaves payFlg
        ' True, so it is reported.
        If String.IsNullOrEmpty(dr("入金日").ToString) Then
            '--- 現金かどうか
            Dim payFlg As Boolean = True
            Dim ele = <SQL>
				SELECT
					[NYUKIN]
				FROM [PAYMENT]
				WHERE [SHOP_ID] = '<%= _db.Escape(Common.StringLib.NullToEmpty(dr("ショップID").ToString)) %>'
				 AND [METHOD] = '<%= _db.Escape(Common.StringLib.NullToEmpty(dr("支払方法").ToString)) %>'
			 </SQL>
            ' The XML literal's text is trimmed and its tabs replaced by spaces to form the SQL;
            ' the embedded values pass through _db.Escape first.
            strSql = ele.Value.Trim.Replace(vbTab, " ")
            Using dt = _db.Read(strSql)
                If 0 < dt.Rows.Count Then
                    Dim row As DataRow = dt.Rows(0)
                    Dim nyukin As Integer = Common.StringLib.EmptyToZeroI(row("NYUKIN").ToString)
                    If nyukin = 0 Then
                        payFlg = False
                    End If
                End If
            End Using
            If payFlg Then
                sb.Append("未入金/")
            End If
        End If

        ' Every appended word ends with "/", so removing one character strips only the trailing
        ' separator; an empty builder is left alone.
        If 0 < sb.Length Then
            sb.Length -= 1
        End If
        Return sb.ToString
    End Function

#End Region

#Region "受注情報の更新・登録イベント"

    ''' <summary>
    ''' Pushes the destination name typed in the box onto the grid rows as focus leaves it. The loop
    ''' stops one short of the last grid item, so that final entry is not cast or changed; with zero
    ''' or one item the loop does not run.
    ''' </summary>
    Private Sub txtZSimei_PreviewLostKeyboardFocus(sender As System.Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles txtZSimei.PreviewLostKeyboardFocus
        Dim i As Integer = 0
        For i = 0 To grdDetail.Items.Count - 2
            CType(grdDetail.Items(i), Detail).ZSimei = txtZSimei.Text
        Next
    End Sub

#End Region

#Region "問い合わせ元設定イベント"
    ''' <summary>
    ''' Refills the source combo from KBN rows with ID 1 in SEQ order, showing TEXT1. The items are
    ''' cleared first so that repeated calls do not duplicate entries.
    ''' </summary>
    Private Sub SetSourceCombo()

        Dim ele As XElement
        Dim strSql As String

        ele = <SQL>
				SELECT
					[TEXT1]
				FROM [KBN]
				WHERE [ID] = <%= 1 %>
				ORDER BY
					[SEQ]
			</SQL>
        strSql = ele.Value.Trim

        cboSource.Items.Clear()
        Dim cboItem As ComboBoxItem = Nothing

        Using dt As DataTable = _db.Read(strSql)
            For Each dr As DataRow In dt.Rows
                cboItem = New ComboBoxItem
                cboItem.Content = Common.StringLib.NullToEmpty(dr("TEXT1").ToString)

                Me.cboSource.Items.Add(cboItem)
            Next
        End Using

    End Sub
#End Region

#Region "送り先検索イベント"

    ''' <summary>
    ''' A phone number is required because the destination search is keyed by it; the customer
    ''' number is passed as 0. On confirm it leaves tab 0 for tab 1 and fills the destination
    ''' fields, then focuses the company box. It then applies the transfer default.
    ''' </summary>
    Private Sub btnDestSearch_Click(sender As System.Object, e As System.Windows.RoutedEventArgs) Handles btnDestSearch.Click
        '--- 電話番号が入力されていない場合
        If String.IsNullOrEmpty(Me.txtTel.Text) Then
            MessageBoxEx.Show(Me, "電話番号を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Exit Sub
        End If

        Dim form = New OrderDetailSearchDest(_db)
        form.CustomerNo = 0
        form.CustomerTel = Me.txtTel.Text
        form.Owner = Me
        form.ShowDialog()

        If form.IsCancel = False Then
            If Me.tabSoufu.SelectedIndex = 0 Then
                Me.tabSoufu.SelectedIndex = 1
            End If

            Me.txtZCompany.Text = form.Result.Company
            Me.txtZDivision.Text = form.Result.Division
            Me.txtZSimei.Text = form.Result.Simei
            Me.txtZYubin.Text = form.Result.Yubin
            Me.txtZJusyo.Text = form.Result.Jusyo
            Me.txtZTel.Text = form.Result.Tel

            Keyboard.Focus(txtZCompany)

            ' 送り先の初期値設定
            Me.SetTransferDefValue()
        End If

    End Sub
#End Region

#Region "顧客備考※顧客番号表示イベント"

    ''' <summary>
    ''' Both outputs are reset to 0 before the item master is read, so callers see zeros unless the
    ''' item supplies a tax division and cost.
    ''' </summary>
    Private Sub GetTaxKbnGenka(itemId As String, ByRef taxKbn As Integer, ByRef genka As Decimal)
        taxKbn = 0
        genka = 0

        Dim item As New Data.Item(_db, Me.cboShop_id.Text, itemId)
        If item Is Nothing = False Then
            taxKbn = item.TaxDiv
            genka = item.Genka
        End If
    End Sub

    ''' <summary>
    ''' Resets the last-order label and hides the memo, then looks up CUSTOMER by exact phone
    ''' number. The first match fills the customer id only when the box is empty, so a typed id is
    ''' never overwritten. The memo label shows only for a non-empty memo. The previous order date
    ''' is looked up afterwards, even when the phone is empty.
    ''' </summary>
    Private Sub GetCustInfo(telValue As String)

        Me.lblLastOrder_date.Content = String.Empty
        Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_NOTHING
        Me.lblCustMemo.Visibility = Windows.Visibility.Hidden

        If String.IsNullOrEmpty(telValue) = False Then
            Dim sbSql As New StringBuilder()
            sbSql.Append("SELECT [顧客番号],[最終取引日],[備考] FROM [CUSTOMER]")
            sbSql.AppendFormat(" WHERE [TEL番号] = '{0}'", _db.Escape(telValue))
            Using dt As DataTable = _db.Read(sbSql.ToString())
                If 0 < dt.Rows.Count Then
                    Dim dr As DataRow = dt.Rows(0)

                    If String.IsNullOrEmpty(Me.txtCustomer_id.Text) Then
                        Me.txtCustomer_id.Text = Common.StringLib.NullToEmpty(dr("顧客番号").ToString())
                    End If

                    SetCustMemo(Common.StringLib.NullToEmpty(dr("備考").ToString()))
                    If String.IsNullOrEmpty(GetCustMemo()) = False Then
                        Me.lblCustMemo.Visibility = Windows.Visibility.Visible
                    Else
                        Me.lblCustMemo.Visibility = Windows.Visibility.Hidden
                    End If
                End If
            End Using
        End If

        Dim prevDate As String = GetPrevOrderDate(telValue, Common.StringLib.EmptyToZeroI(Me.txtID.Text))
        If String.IsNullOrEmpty(prevDate) = False Then
            Me.lblLastOrder_date.Content = prevDate
            Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_EXIST
        Else
            Me.lblLastOrder_date.Content = String.Empty
            Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_NOTHING
        End If
    End Sub
    ''' <summary>
    ''' Works like GetCustInfo, but matches CUSTOMER on the customer number. The lookup still runs
    ''' only when a phone number is present, and the previous order date is still found by phone.
    ''' </summary>
    Private Sub GetCustInfoFromCustNo(custNo As Long, telValue As String)

        Me.lblLastOrder_date.Content = String.Empty
        Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_NOTHING
        Me.lblCustMemo.Visibility = Windows.Visibility.Hidden

        If String.IsNullOrEmpty(telValue) = False Then
            Dim sbSql As New StringBuilder()
            sbSql.Append("SELECT [顧客番号],[最終取引日],[備考] FROM [CUSTOMER]")
            sbSql.AppendFormat(" WHERE [顧客NO] = {0}", custNo)
            Using dt As DataTable = _db.Read(sbSql.ToString())
                If 0 < dt.Rows.Count Then
                    Dim dr As DataRow = dt.Rows(0)

                    If String.IsNullOrEmpty(Me.txtCustomer_id.Text) Then
                        Me.txtCustomer_id.Text = Common.StringLib.NullToEmpty(dr("顧客番号").ToString())
                    End If

                    SetCustMemo(Common.StringLib.NullToEmpty(dr("備考").ToString()))
                    If String.IsNullOrEmpty(GetCustMemo()) = False Then
                        Me.lblCustMemo.Visibility = Windows.Visibility.Visible
                    Else
                        Me.lblCustMemo.Visibility = Windows.Visibility.Hidden
                    End If
                End If
            End Using
        End If

        Dim prevDate As String = GetPrevOrderDate(telValue, Common.StringLib.EmptyToZeroI(Me.txtID.Text))
        If String.IsNullOrEmpty(prevDate) = False Then
            Me.lblLastOrder_date.Content = prevDate
            Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_EXIST
        Else
            Me.lblLastOrder_date.Content = String.Empty
            Me.lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_NOTHING
        End If
    End Sub

    ''' <summary>
    ''' Matches orders on the search phone column with hyphens removed from the input, newest ID
    ''' first, and returns that order's date or an empty string. A positive id limits the search to
    ''' earlier IDs, so editing order 120 shows the latest order below 120 rather than itself; id 0,
    ''' as for an unsaved order, searches all orders.
    ''' </summary>
    Private Function GetPrevOrderDate(telValue As String, Optional id As Integer = 0) As String
        Dim sbSql As New StringBuilder()
        sbSql.Append("SELECT [受注日] FROM [CHUMON]")
        sbSql.AppendFormat(" WHERE [検索用電話番号] = '{0}'", _db.Escape(telValue.Replace("-", String.Empty)))
        If 0 < id Then
            sbSql.AppendFormat(" AND [ID] < {0}", id)
        End If
        sbSql.Append(" ORDER BY [ID] DESC")
        Using dt As DataTable = _db.Read(sbSql.ToString())
            If 0 < dt.Rows.Count Then
                Return Common.StringLib.NullToEmpty(dt.Rows(0)("受注日").ToString())
            End If
        End Using
        Return String.Empty
    End Function

    ''' <summary>
    ''' Records the phone number as focus arrives, so LostFocus can tell whether it was edited.
    ''' </summary>
    Private Sub txtTel_GotFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtTel.GotFocus
        prevTelValue = Me.txtTel.Text
    End Sub

    ''' <summary>
    ''' The customer lookup re-runs only when the phone text differs from the value held at focus.
    ''' The stored value is then cleared for the next visit.
    ''' </summary>
    Private Sub txtTel_LostFocus(sender As Object, e As System.Windows.RoutedEventArgs) Handles txtTel.LostFocus
        If String.Compare(Me.txtTel.Text, prevTelValue) <> 0 Then
            GetCustInfo(Me.txtTel.Text)
        End If
        prevTelValue = String.Empty
    End Sub

    Private Sub lblCustMemo_MouseUp(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles lblCustMemo.MouseUp
        MessageBoxEx.Show(Me, GetCustMemo(), "顧客備考", MessageBoxButton.OK, MessageBoxImage.Information)
    End Sub

    ''' <summary>
    ''' The label's content can be an AccessText or a plain value; writing into the AccessText keeps
    ''' the label's element in place, while other content is replaced by the string.
    ''' </summary>
    Private Sub SetCustMemo(memo As String)
        If TypeOf (Me.lblCustMemo.Content) Is AccessText Then
            DirectCast(Me.lblCustMemo.Content, AccessText).Text = memo
        Else
            Me.lblCustMemo.Content = memo
        End If
    End Sub

    ''' <summary>
    ''' Reads the memo back from whichever form SetCustMemo left, so the popup and the visibility
    ''' checks see the same text.
    ''' </summary>
    Private Function GetCustMemo() As String
        If TypeOf (Me.lblCustMemo.Content) Is AccessText Then
            Return DirectCast(Me.lblCustMemo.Content, AccessText).Text
        End If
        Return CStr(Me.lblCustMemo.Content)
    End Function

#End Region

#Region "Dirtyフラグイベント登録処理"

    ''' <summary>
    ''' Attaches the change handlers to the inputs without Handles clauses; each call adds them
    ''' again, so it is meant to run once per window. Numeric totals use numTextChanged, dates use
    ''' dateSelectedDateChanged, and the check boxes are wired separately through Handles.
    ''' </summary>
    Private Sub AddHandlerDirtyFlg()
        AddHandler Me.cboSource.SelectionChanged, AddressOf cboSelectionChanged

        AddHandler Me.cboShop_id.SelectionChanged, AddressOf cboSelectionChanged

        AddHandler Me.txtUkeno.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtCompany.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtDivision.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSimei.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtKana.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtYubin.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtJusyo.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtTel.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtEmail.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtSCompany.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSDivision.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSSimei.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSKana.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSYubin.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtSJusyo.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtOrd_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtPlan_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtSyu_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtSei_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtNyu_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtCan_date.SelectedDateChanged, AddressOf dateSelectedDateChanged

        AddHandler Me.txtGok_gaku.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtTax.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtShipping.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtHandling.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtUsePoint.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtUsePoint10.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtUseCoupon.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtUseCoupon10.TextChanged, AddressOf numTextChanged
        AddHandler Me.txtSeiGaku.TextChanged, AddressOf numTextChanged

        AddHandler Me.txtCustomer_id.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtNyu_gaku.TextChanged, AddressOf txtTextChanged
        AddHandler Me.cboPayment.SelectionChanged, AddressOf cboSelectionChanged

        AddHandler Me.txtIken.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtReplyOrder.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplySyuka.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplyNyukin.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplyTokusoku.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplyMemo1.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplyMemo2.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtReplyMemo3.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtZCompany.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtZDivision.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtZSimei.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtZYubin.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtZJusyo.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtZTel.TextChanged, AddressOf txtTextChanged

        AddHandler Me.txtNoshi.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtNoshiComment.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtHDelivery_date.TextChanged, AddressOf txtTextChanged
        AddHandler Me.txtDelivery_date.SelectedDateChanged, AddressOf dateSelectedDateChanged
        AddHandler Me.txtHDelivery_time.TextChanged, AddressOf txtTextChanged
        AddHandler Me.cboDelivery_time.SelectionChanged, AddressOf cboSelectionChanged
        AddHandler Me.cboTransfer.SelectionChanged, AddressOf cboSelectionChanged
        AddHandler Me.cboTransferKbn.SelectionChanged, AddressOf cboSelectionChanged
        AddHandler Me.txtDenNo.TextChanged, AddressOf txtTextChanged
    End Sub

    Private Sub cboSelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        Me.SetDirtyData()
    End Sub

    ''' <summary>
    ''' Marks the order dirty. For the seven reply boxes, it also adds or removes a trailing "*" on
    ''' the matching tab header so the tabs that hold text stand out. Example: a header "X" becomes
    ''' "X*" once its box has text, and goes back to "X" when the box is emptied.
    ''' </summary>
    Private Sub txtTextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs)
        Me.SetDirtyData()
        '返事ヘッダー更新
        Dim ctl = DirectCast(sender, Control)
        If String.Compare(ctl.Name, txtReplyOrder.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplySyuka.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplyNyukin.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplyTokusoku.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplyMemo1.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplyMemo2.Name) = 0 OrElse _
           String.Compare(ctl.Name, txtReplyMemo3.Name) = 0 Then
            Dim ti As TabItem = Nothing
            If String.Compare(ctl.Name, txtReplyOrder.Name) = 0 Then
                ti = tabReplyItemOrder
            ElseIf String.Compare(ctl.Name, txtReplySyuka.Name) = 0 Then
                ti = tabReplyItemSyuka
            ElseIf String.Compare(ctl.Name, txtReplyNyukin.Name) = 0 Then
                ti = tabReplyItemNyukin
            ElseIf String.Compare(ctl.Name, txtReplyTokusoku.Name) = 0 Then
                ti = tabReplyItemTokusoku
            ElseIf String.Compare(ctl.Name, txtReplyMemo1.Name) = 0 Then
                ti = tabReplyItemMemo1
            ElseIf String.Compare(ctl.Name, txtReplyMemo2.Name) = 0 Then
                ti = tabReplyItemMemo2
            ElseIf String.Compare(ctl.Name, txtReplyMemo3.Name) = 0 Then
                ti = tabReplyItemMemo3
            End If
            If ti Is Nothing = False Then
                ' Requires each reply tab header to be a Label whose Content is a String and whose
                ' Tag is the TextBox being checked; any other shape throws on the casts. The Tag's
                ' text decides the marker, not the sender's.
                Dim lbl As Label = DirectCast(ti.Header, Label)
                Dim labeltxt As String = DirectCast(lbl.Content, String)
                If String.IsNullOrEmpty(DirectCast(lbl.Tag, TextBox).Text) Then
                    If labeltxt.EndsWith("*") Then
                        labeltxt = labeltxt.Substring(0, labeltxt.Length - 1)
                    End If
                Else
                    If labeltxt.EndsWith("*") = False Then
                        labeltxt &= "*"
                    End If
                End If
                lbl.Content = labeltxt
            End If
        End If
    End Sub

    ''' <summary>
    ''' A numeric box counts as a change only when its value differs from the value kept in its Tag.
    ''' Both sides go through EmptyToZeroD, so an empty box and an empty Tag both read as 0 and
    ''' setting the original number back does not mark the order dirty.
    ''' </summary>
    Private Sub numTextChanged(sender As Object, e As System.Windows.Controls.TextChangedEventArgs)
        Dim txt = DirectCast(sender, TextBox)
        Dim num = Common.StringLib.EmptyToZeroD(txt.Text)
        Dim tagValue = Common.StringLib.EmptyToZeroD(CStr(txt.Tag))
        If num <> tagValue Then
            Me.SetDirtyData()
        End If
    End Sub

    Private Sub chkChecked(sender As Object, e As System.Windows.RoutedEventArgs) Handles chkPermDM.Checked, chkMobile.Checked
        Me.SetDirtyData()
    End Sub

    Private Sub chkUnchecked(sender As Object, e As System.Windows.RoutedEventArgs) Handles chkPermDM.Unchecked, chkMobile.Unchecked
        Me.SetDirtyData()
    End Sub

    Private Sub dateSelectedDateChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs)
        Me.SetDirtyData()
    End Sub

    ''' <summary>
    ''' Only ever sets the flag; nothing in these handlers clears it, even when an edit is undone.
    ''' </summary>
    Private Sub SetDirtyData()
        isDirtyData = True
    End Sub
#End Region

#Region "送り先の初期値設定"

    ''' <summary>
    ''' Picks the first transfer option only when a destination name is present, the combo shows no
    ''' text, nothing is selected and options exist. A choice the user already made is never
    ''' overridden.
    ''' </summary>
    Private Sub SetTransferDefValue()
        If String.IsNullOrWhiteSpace(Me.txtZSimei.Text) = False Then
            Dim transferText As String = Me.GetComboBoxText(Me.cboTransfer)
            If String.IsNullOrEmpty(transferText) AndAlso Me.cboTransfer.SelectedIndex < 0 AndAlso 0 < Me.cboTransfer.Items.Count Then
                Me.cboTransfer.SelectedIndex = 0
            End If
        End If
    End Sub

#End Region

End Class
