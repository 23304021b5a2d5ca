' Handles the delivery-destination (送付先) tabs of the order window. It keeps three shared stores in
' step with the tab strip: the _soufuInfo array indexed by tab position, detailData rows keyed by
' their 送付先 number, and data.Details, which the line grid shows. SetSoufuInfo and SetDetail write
' the controls and grid back into the entry for prevSoufuTabIndex, and DisplaySoufuDetail fills
' them from the entry for a given index. Adding, copying or deleting a tab, clearing the screen
' and cycling the mail-status buttons all reshape these stores together with _prevInfo.ZTel.
Imports System.Data
Imports System.Windows.Controls
Imports System.Windows.Controls.Primitives
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database
Imports System.Media
Imports Tortevex.Mail

Partial Public Class OrderDetail
    Inherits System.Windows.Window

    '' *送付情報表示
    Private Sub DisplaySoufuDetail(ByVal dest As Integer)
        ' Rebuilds data.Details from detailData for tab dest and fills the destination fields from
        ' _soufuInfo(dest). Any error is shown to the user instead of being raised.
        Try

            ' The flag stays True for the whole load and is reset in Finally, so it is cleared
            ' even when the load fails partway.
            isDisplaying = True

            ' *送付情報クリア
            ClearSoufu()

            ' Index 0 is the all-destinations view, and any other index is a single destination
            ' whose fields can be edited.
            If dest <> 0 Then

                ReadOnlySoufuControl(False)

                ' *送付情報
                txtZCompany.Text = _soufuInfo(dest).Company
                txtZDivision.Text = _soufuInfo(dest).Division
                txtZSimei.Text = _soufuInfo(dest).Simei
                txtZYubin.Text = _soufuInfo(dest).Yubin
                txtZJusyo.Text = _soufuInfo(dest).Jusyo
                txtZTel.Text = _soufuInfo(dest).Tel
                txtNoshi.Text = _soufuInfo(dest).Noshi
                txtNoshiComment.Text = _soufuInfo(dest).NoshiText
                txtHDelivery_date.Text = _soufuInfo(dest).HDeliveryDate
                txtHDelivery_time.Text = _soufuInfo(dest).HDeliveryTime
                txtDelivery_date.Text = _soufuInfo(dest).DeliveryDate
                cboDelivery_time.Text = _soufuInfo(dest).DeliveryTime
                cboTransfer.Text = _soufuInfo(dest).Transfer
                ' Unlike the other fields, the transfer kind is set through SelectedValue. The
                ' stored text only takes effect when it matches a value among the combo's items.
                cboTransferKbn.SelectedValue = _soufuInfo(dest).TransferKbn
                txtDenNo.Text = _soufuInfo(dest).OkuriNo

                Dim tmpDet As Detail = Nothing
                ' The bound list is emptied and refilled in place rather than replaced.
                data.Details.Clear()
                For Each drDet As DataRow In detailData.Rows
                    ' Rows are matched by the text form of their destination number. A row stored
                    ' as "2" belongs to tab 2.
                    If String.Compare(drDet("送付先").ToString, dest.ToString) = 0 Then
                        tmpDet = New Detail
                        tmpDet.SoufuNo = StringLib.EmptyToZeroI(drDet("送付先").ToString)
                        tmpDet.ItemId = StringLib.NullToEmpty(drDet("商品ID").ToString)
                        tmpDet.ItemMei = StringLib.NullToEmpty(drDet("商品名").ToString)
                        tmpDet.Color = StringLib.NullToEmpty(drDet("カラー").ToString)
                        tmpDet.Size = StringLib.NullToEmpty(drDet("サイズ").ToString)
                        tmpDet.Genka = StringLib.EmptyToZeroD(drDet("原価").ToString)
                        tmpDet.Tanka = StringLib.EmptyToZeroD(drDet("単価").ToString)
                        tmpDet.Suryo = StringLib.EmptyToZeroD(drDet("数量").ToString)
                        tmpDet.Kingaku = StringLib.EmptyToZeroD(drDet("金額").ToString)
                        tmpDet.ZeiKbn = StringLib.NullToEmpty(drDet("税区分").ToString)
                        tmpDet.SyuKbn = StringLib.EmptyToZeroS(drDet("出荷区分").ToString)
                        ' An empty ship date becomes Nothing. Text that Date.Parse cannot read
                        ' raises an error, which the outer Catch reports, and the list is left
                        ' holding only the rows added before it.
                        If Not String.IsNullOrEmpty(drDet("出荷日").ToString) Then
                            tmpDet.SyuYmd = Date.Parse(drDet("出荷日").ToString)
                        Else
                            tmpDet.SyuYmd = Nothing
                        End If
                        tmpDet.Memo = StringLib.NullToEmpty(drDet("メモ").ToString)
                        Try
                            ' The row's own destination number picks the name. If that number is
                            ' outside _soufuInfo, the Catch leaves the name empty.
                            tmpDet.ZSimei = _soufuInfo(StringLib.EmptyToZeroI(drDet("送付先").ToString)).Simei
                        Catch
                            tmpDet.ZSimei = String.Empty
                        End Try
                        ' SvItemId holds the item ID as it was when loaded, while ItemId can later
                        ' be edited in the grid.
                        tmpDet.SvItemId = tmpDet.ItemId
                        tmpDet.RecNo = StringLib.NullToEmpty(drDet("レコードNo").ToString)
                        ' Passing the value through an integer turns an empty 軽減区分 into "0".
                        tmpDet.ReducedKbn = StringLib.EmptyToZeroI(drDet("軽減区分").ToString).ToString
                        tmpDet.TaxRate = StringLib.NullToEmpty(drDet("税率").ToString)
                        data.Details.Add(tmpDet)
                    End If
                Next
                ' The grid's DataContext is only assigned in this branch. The all-destinations
                ' branch relies on the list object the grid is already bound to.
                grdDetail.DataContext = data
            Else

                ' In the all-destinations view the destination fields are locked and every row of
                ' detailData is listed, whatever its destination number.
                ReadOnlySoufuControl(True)
                Dim tmpDet As Detail = Nothing
                data.Details.Clear()
                For Each drDet As DataRow In detailData.Rows
                    tmpDet = New Detail
                    tmpDet.SoufuNo = StringLib.EmptyToZeroI(drDet("送付先").ToString)
                    tmpDet.ItemId = StringLib.NullToEmpty(drDet("商品ID").ToString)
                    tmpDet.ItemMei = StringLib.NullToEmpty(drDet("商品名").ToString)
                    tmpDet.Color = StringLib.NullToEmpty(drDet("カラー").ToString)
                    tmpDet.Size = StringLib.NullToEmpty(drDet("サイズ").ToString)
                    tmpDet.Genka = StringLib.EmptyToZeroD(drDet("原価").ToString)
                    tmpDet.Tanka = StringLib.EmptyToZeroD(drDet("単価").ToString)
                    tmpDet.Suryo = StringLib.EmptyToZeroD(drDet("数量").ToString)
                    tmpDet.Kingaku = StringLib.EmptyToZeroD(drDet("金額").ToString)
                    tmpDet.ZeiKbn = StringLib.NullToEmpty(drDet("税区分").ToString)
                    tmpDet.SyuKbn = StringLib.EmptyToZeroS(drDet("出荷区分").ToString)
                    If Not String.IsNullOrEmpty(drDet("出荷日").ToString) Then
                        tmpDet.SyuYmd = Date.Parse(drDet("出荷日").ToString)
                    Else
                        tmpDet.SyuYmd = Nothing
                    End If
                    tmpDet.Memo = StringLib.NullToEmpty(drDet("メモ").ToString)
                    Try
                        tmpDet.ZSimei = _soufuInfo(StringLib.EmptyToZeroI(drDet("送付先").ToString)).Simei
                    Catch
                        tmpDet.ZSimei = String.Empty
                    End Try
                    tmpDet.SvItemId = tmpDet.ItemId
                    tmpDet.RecNo = StringLib.NullToEmpty(drDet("レコードNo").ToString)
                    tmpDet.ReducedKbn = StringLib.EmptyToZeroI(drDet("軽減区分").ToString).ToString
                    tmpDet.TaxRate = StringLib.NullToEmpty(drDet("税率").ToString)
                    data.Details.Add(tmpDet)
                Next
            End If
        Catch ex As Exception
            ' Errors are not rethrown. The message appears in a box titled with the window's
            ' title.
            MessageBoxEx.Show(Me, ex.Message, Title)
        Finally
            isDisplaying = False
        End Try
    End Sub

    ''' <summary>
    ''' Passing True locks every destination field, and False unlocks them. Text boxes use
    ''' IsReadOnly, while the delivery-date picker uses IsEnabled.
    ''' </summary>
    Private Sub ReadOnlySoufuControl(ByVal value As Boolean)
        txtZCompany.IsReadOnly = value
        txtZDivision.IsReadOnly = value
        txtZSimei.IsReadOnly = value
        txtZYubin.IsReadOnly = value
        txtZJusyo.IsReadOnly = value
        txtZTel.IsReadOnly = value
        txtNoshi.IsReadOnly = value
        txtNoshiComment.IsReadOnly = value
        txtHDelivery_date.IsReadOnly = value
        txtDelivery_date.IsEnabled = Not (value)
        txtHDelivery_time.IsReadOnly = value
        cboDelivery_time.IsReadOnly = value
        cboTransfer.IsReadOnly = value
        cboTransferKbn.IsReadOnly = value
        txtDenNo.IsReadOnly = value
        ' ------------------------------------------------------
        ' Focusプロパティ設定により 「無駄な移動があってイライラ」対策。
        ' ------------------------------------------------------
        txtZCompany.Focusable = Not (value)
        txtZDivision.Focusable = Not (value)
        txtZSimei.Focusable = Not (value)
        txtZYubin.Focusable = Not (value)
        txtZJusyo.Focusable = Not (value)
        txtZTel.Focusable = Not (value)
        txtNoshi.Focusable = Not (value)
        txtNoshiComment.Focusable = Not (value)
        txtHDelivery_date.Focusable = Not (value)
        txtDelivery_date.Focusable = Not (value)
        txtHDelivery_time.Focusable = Not (value)
        ' The three combo boxes are disabled outright, so their lists cannot be opened while
        ' locked.
        cboDelivery_time.IsEnabled = Not (value)
        cboTransfer.IsEnabled = Not (value)
        cboTransferKbn.IsEnabled = Not (value)
        txtDenNo.Focusable = Not (value)
    End Sub

    '***************************************************************************
    '   処  理：終了ボタン クリック
    '   機  能：処理を終了する
    ' 
    '   注意点：なし
    '***************************************************************************
    Private Sub btnQuit_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnQuit.Click

        ' Closing the window is the only action of the quit button.
        Me.Close()

    End Sub
    Private Sub HideScrollButtonForTabControl(ByRef tabCtrl As System.Windows.Controls.TabControl)

        ' *スクロールボタンは非表示とする
        Dim RptBtn As RepeatButton = Nothing
        ' The tab control's template must already be applied and contain these named parts,
        ' because each FindName result is used without a check.
        RptBtn = (CType(tabCtrl.Template.FindName("rightButton", tabCtrl), RepeatButton))
        RptBtn.Visibility = System.Windows.Visibility.Collapsed
        ' Besides being collapsed, each hidden part has its width set to 0.
        RptBtn.Width = 0
        RptBtn = (CType(tabCtrl.Template.FindName("leftButton", tabCtrl), RepeatButton))
        RptBtn.Visibility = System.Windows.Visibility.Collapsed
        RptBtn.Width = 0

        ' *ADDボタン非表示
        Dim Btn As Button = Nothing
        Btn = (CType(tabCtrl.Template.FindName("btnAddTab", tabCtrl), Button))
        Btn.Visibility = System.Windows.Visibility.Collapsed
        Btn.Width = 0

        ' *DELボタン非表示
        Btn = (CType(tabCtrl.Template.FindName("btnDelTab", tabCtrl), Button))
        Btn.Visibility = System.Windows.Visibility.Collapsed
        Btn.Width = 0

        ' *CPボタン非表示
        Btn = (CType(tabCtrl.Template.FindName("btnCopyTab", tabCtrl), Button))
        Btn.Visibility = System.Windows.Visibility.Collapsed
        Btn.Width = 0

    End Sub
    '***************************************************************************
    '   処  理：分类ボタン クリック
    '   機  能：送付先の追加/削除/コピー
    ' 
    '   注意点：なし
    '***************************************************************************
    Private Sub btnClick(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs)

        ' スクロールボタンをクリックした場合は抜ける
        If TypeOf (e.OriginalSource) Is RepeatButton Then Exit Sub

        ' Only the RepeatButton case is filtered out above, so the original source is otherwise
        ' taken to be a Button.
        Dim btn As Button = CType(e.OriginalSource, Button)

        ' Button names are compared case-insensitively.
        If String.Compare(btn.Name, "btnAddTab", True) = 0 Then
            e.Handled = True
            ' *送付先追加
            AddSoufuTab()

            ' The new tab is the last one, and it becomes the selection.
            tabSoufu.SelectedIndex = tabSoufu.Items.Count - 1
            ' _prevInfo.ZTel is keyed by tab index. The new tab starts with an empty phone entry.
            _prevInfo.ZTel.Add(tabSoufu.Items.Count - 1, String.Empty)
            ' A new destination starts with the first transfer option when the combo has any.
            If 0 < cboTransfer.Items.Count Then
                cboTransfer.SelectedIndex = 0
            End If

        ElseIf String.Compare(btn.Name, "btnDelTab", True) = 0 Then
            e.Handled = True
            ' *送付先削除

            Dim iSelIx As Integer = 0
            Dim isSelectNext As Boolean = False

            iSelIx = tabSoufu.SelectedIndex

            ' Tabs 0 (all destinations) and 1 (the first destination) can never be deleted. This
            ' exit also skips SetDirtyData.
            If iSelIx < 2 Then Exit Sub

            ' 次のタブに変更
            If iSelIx + 1 < tabSoufu.Items.Count Then
                tabSoufu.SelectedIndex = iSelIx + 1
                isSelectNext = True
            Else
                tabSoufu.SelectedIndex = iSelIx - 1
            End If
            ' *タブ削除
            tabSoufu.Items.RemoveAt(iSelIx)

            ' Headers are renumbered from index 2 so each shows its position. With tabs 0 to 4 and
            ' tab 2 deleted, the old tabs 3 and 4 become 送付先2 and 送付先3.
            For ix As Integer = 2 To tabSoufu.Items.Count - 1
                CType(tabSoufu.Items(ix), TabItem).Header = "送付先" & ix.ToString
            Next

            ' prevSoufuTabIndexの退避
            If isSelectNext Then
                ' The following tab's position drops by one after the removal, so
                ' prevSoufuTabIndex is shifted to keep naming the same destination.
                prevSoufuTabIndex -= 1
            End If
            ' *送付情報を詰める
            RemoveSoufuInfo(iSelIx)
            ' *明細を再計算
            ' The shown tab's lines are read again under their new number, so CalcList counts them.
            DisplaySoufuDetail(tabSoufu.SelectedIndex)
            CalcList()
            ' Shifts the phone entries down past the deleted index and then drops the last key.
            ' With 5 tabs and tab 2 deleted, the count becomes 4, ZTel(2) takes ZTel(3), ZTel(3)
            ' takes ZTel(4), and key 4 is removed.
            For ix As Integer = iSelIx To tabSoufu.Items.Count - 1
                _prevInfo.ZTel(ix) = _prevInfo.ZTel(ix + 1)
            Next
            _prevInfo.ZTel.Remove(tabSoufu.Items.Count)

        ElseIf String.Compare(btn.Name, "btnCopyTab", True) = 0 Then
            e.Handled = True
            ' *送付先コピー
            AddSoufuTab()

            ' The selection has not moved yet, so the copy is taken from the tab shown when the
            ' button was pressed. It lands in the last slot of _soufuInfo, the one for the new
            ' tab. Only the destination fields are copied, not its detail lines.
            _soufuInfo(_soufuInfo.Length - 1) = _soufuInfo(tabSoufu.SelectedIndex).Copy
            tabSoufu.SelectedIndex = tabSoufu.Items.Count - 1
            ' The new tab's phone entry starts as the copied phone number.
            _prevInfo.ZTel.Add(tabSoufu.Items.Count - 1, _soufuInfo(_soufuInfo.Length - 1).Tel)
        End If

        ' Reached after adding, after copying, after deleting a tab from index 2 up, and for any
        ' other button name.
        SetDirtyData()

    End Sub


    '***************************************************************************
    '   処  理：クリア
    '   機  能：
    ' 
    '   注意点：なし
    '***************************************************************************
    Private Sub ClearScreen()

        ' Resets every field of the order screen to its empty state. Afterwards the screen holds
        ' exactly tabs 0 and 1, two fresh destination entries, no detail rows, and a clean dirty
        ' flag.
        Try

            ' Held True during the reset and cleared in Finally, even if an error is rethrown.
            isClearScreen = True

            DeleteChumonLock()

            txtID.Clear()
            lblCustNo.Content = String.Empty
            cboSource.SelectedIndex = 0
            txtUkeno.Clear()
            lblStatus.Content = String.Empty
            lblStatus.Visibility = System.Windows.Visibility.Collapsed
            lblLock.Content = String.Empty
            lblLock.Visibility = System.Windows.Visibility.Collapsed

            ' The first shop is selected when the list has items. Otherwise the text is blanked
            ' and the shop list is fetched.
            If 0 < cboShop_id.Items.Count Then
                ' 選択されていない場合、ディフォルトを選択
                cboShop_id.SelectedIndex = 0
            Else
                cboShop_id.Text = String.Empty
                ' ショップ情報取得処理
                GetShopInfo()
            End If
            txtCompany.Clear()
            txtDivision.Clear()
            txtSimei.Clear()
            lblTanCd.Content = String.Empty
            txtKana.Clear()
            txtYubin.Clear()
            txtJusyo.Clear()
            txtTel.Clear()
            txtEmail.Clear()
            chkPermDM.IsChecked = False
            chkMobile.IsChecked = False
            txtSCompany.Clear()
            txtSDivision.Clear()
            txtSSimei.Clear()
            txtSKana.Clear()
            txtSYubin.Clear()
            txtSJusyo.Clear()
            txtSTel.Clear()
            ' The order date is left at today. Each of the other date pickers gets today as its
            ' selected date and then has its text emptied.
            txtOrd_date.SelectedDate = Date.Today
            txtPlan_date.SelectedDate = Date.Today
            txtPlan_date.Text = String.Empty
            txtSyu_date.SelectedDate = Date.Today
            txtSyu_date.Text = String.Empty
            txtSei_date.SelectedDate = Date.Today
            txtSei_date.Text = String.Empty
            txtNyu_date.SelectedDate = Date.Today
            txtNyu_date.Text = String.Empty
            txtCan_date.SelectedDate = Date.Today
            txtCan_date.Text = String.Empty
            txtGok_gaku.Clear()
            txtTax.Clear()
            txtShipping.Clear()
            txtHandling.Clear()
            txtUsePoint.Clear()
            txtUsePoint10.Clear()
            txtUseCoupon.Clear()
            txtUseCoupon10.Clear()
            txtSeiGaku.Clear()
            ' Each amount box's Tag is emptied as well as its text.
            txtGok_gaku.Tag = String.Empty
            txtTax.Tag = String.Empty
            txtShipping.Tag = String.Empty
            txtHandling.Tag = String.Empty
            txtUsePoint.Tag = String.Empty
            txtUsePoint10.Tag = String.Empty
            txtUseCoupon.Tag = String.Empty
            txtUseCoupon10.Tag = String.Empty
            txtSeiGaku.Tag = String.Empty

            txtCustomer_id.Clear()
            lblLastOrder_date.Content = String.Empty
            SetCustMemo(String.Empty)
            lblLastOrder_date.Background = PREV_ORDER_DATE_BACKCOLOR_NOTHING
            lblCustMemo.Visibility = System.Windows.Visibility.Collapsed
            txtNyu_gaku.Clear()

            If 0 < cboPayment.Items.Count Then
                cboPayment.SelectedIndex = 0
            Else
                cboPayment.Text = String.Empty
            End If

            txtIken.Clear()
            tabReply.SelectedIndex = 0
            txtReplyOrder.Clear()
            txtReplySyuka.Clear()
            txtReplyNyukin.Clear()
            txtReplyTokusoku.Clear()
            txtReplyMemo1.Clear()
            txtReplyMemo2.Clear()
            txtReplyMemo3.Clear()

            ClearSoufu()
            ' Tab 0 is selected before the stores are emptied.
            tabSoufu.SelectedIndex = 0
            detailData.Rows.Clear()
            If _soufuInfo IsNot Nothing Then
                Array.Clear(_soufuInfo, 0, _soufuInfo.Length)
            End If
            ' The array is dropped and then rebuilt by AddSoufuInfo with two entries, for index 0
            ' and index 1.
            _soufuInfo = Nothing

            AddSoufuInfo()
            AddSoufuInfo()
            ' Index 1 is selected only after both entries exist.
            tabSoufu.SelectedIndex = 1

            ' *送付先情報の削除
            If 2 < tabSoufu.Items.Count Then
                ' Tabs are removed from the end backwards, down to index 2, so the positions still
                ' to be removed do not shift.
                For ix As Integer = tabSoufu.Items.Count - 1 To 2 Step -1
                    tabSoufu.Items.RemoveAt(ix)
                Next
            End If
            data.Details.Clear()

            ' All seven mail-status buttons go back to state 0 (未).
            ChangeMailStatus(btnStatus1, 0)
            ChangeMailStatus(btnStatus2, 0)
            ChangeMailStatus(btnStatus3, 0)
            ChangeMailStatus(btnStatus4, 0)
            ChangeMailStatus(btnStatus5, 0)
            ChangeMailStatus(btnStatus6, 0)
            ChangeMailStatus(btnStatus7, 0)

            lblPrevCalcZeiRate.Content = String.Empty
            lblZeiRate1.Content = String.Empty
            lblZeiRate1Kin.Content = String.Empty
            lblZeiRate1Zei.Content = String.Empty
            lblZeiRate2.Content = String.Empty
            lblZeiRate2Kin.Content = String.Empty
            lblZeiRate2Zei.Content = String.Empty
            lblZeiRate3.Content = String.Empty
            lblZeiRate3Kin.Content = String.Empty
            lblZeiRate3Zei.Content = String.Empty

            ' 直前の明細情報を初期化
            _prevInfo.Clear()

            ' データ変更フラグクリア
            isDirtyData = False

        Catch
            ' Errors are rethrown unchanged. Only the Finally below runs on the way out.
            Throw
        Finally
            ' 画面クリア中ではない
            isClearScreen = False
        End Try

    End Sub

    Private Sub AddSoufuInfo()

        ' Grows _soufuInfo by one slot and fills it. With a length of 2, i is 2, ReDim Preserve
        ' gives indices 0 to 2, and the new entry is index 2. A Nothing array becomes a single
        ' entry at 0.
        Dim i As Integer = 0
        If _soufuInfo IsNot Nothing Then
            i = _soufuInfo.Length
        End If
        ReDim Preserve _soufuInfo(i)
        _soufuInfo(i) = New SoufuInfo
        ' A new entry starts with whatever transfer text the combo currently shows.
        _soufuInfo(i).Transfer = cboTransfer.Text

    End Sub

    Private Sub RemoveSoufuInfo(ByVal idx As Integer)

        ' Removes entry idx by copying each later entry down one slot and then shrinking the
        ' array. With a length of 4 and idx 2, slot 2 takes a copy of slot 3 and the array shrinks
        ' to length 3. When idx is the last slot, nothing is shifted.
        If _soufuInfo Is Nothing Then Return

        For ix As Integer = 0 To _soufuInfo.Length - 1
            If idx < ix Then
                _soufuInfo(ix - 1) = _soufuInfo(ix).Copy
            End If
        Next
        ReDim Preserve _soufuInfo(_soufuInfo.Length - 2)

        ' The detail rows are renumbered in the same step, so row numbers keep matching array
        ' positions.
        RemoveDetail(idx)

    End Sub

    Private Sub RemoveDetail(ByVal idx As Integer)


        Dim dr As DataRow = Nothing
        ' Walks backwards so RemoveAt does not skip the row that follows a removed one. Column 0
        ' is read as the destination number.
        For ix As Integer = detailData.Rows.Count - 1 To 0 Step -1
            dr = detailData.Rows(ix)
            If idx = StringLib.EmptyToZeroI(dr(0).ToString) Then
                detailData.Rows.RemoveAt(ix)
            ElseIf idx < StringLib.EmptyToZeroI(dr(0).ToString) Then
                ' Rows above the deleted destination move down by one. With rows for 1, 2 and 3
                ' and idx 2, the rows for 2 are removed and the rows for 3 become 2.
                dr(0) = StringLib.EmptyToZeroI(dr(0).ToString) - 1
            End If
        Next

    End Sub
    '***************************************************************************
    '   処  理：クリア
    '   機  能：
    ' 
    '   注意点：なし
    '***************************************************************************
    Private Sub btnInitialize_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnInitialize.Click
        ' Clears the screen and then moves keyboard focus to the company field.
        ClearScreen()

        ' *フォーカスを[会社用]
        System.Windows.Input.Keyboard.Focus(txtCompany)
    End Sub

    Private Sub ChangeMailStatus(ByRef btn As Button, ByVal value As Integer)
        ' The state is kept in the button's Tag as an integer.
        btn.Tag = value
        ' The background is reset first, so only state 1 ends up white.
        btn.Background = btnInitialize.Background
        If value = 0 Then
            btn.Content = "未"
        ElseIf value = 1 Then
            btn.Content = "送"
            btn.Background = System.Windows.Media.Brushes.White
        ElseIf value = 2 Then
            btn.Content = "済"
        Else
            ' Any value other than 0, 1 or 2 leaves the button blank.
            btn.Content = String.Empty
        End If
    End Sub

    Private Sub btnStatusClick(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnStatus1.Click, btnStatus2.Click, btnStatus3.Click, btnStatus4.Click, btnStatus5.Click, btnStatus6.Click, btnStatus7.Click
        Dim btn As Button = CType(e.OriginalSource, Button)
        ' The Tag is converted to text and then to an integer, then advanced, wrapping after 2. A
        ' Tag of 2 gives 3, which becomes 0, so the cycle is 未, 送, 済, 未.
        Dim value As Integer = StringLib.EmptyToZeroI(CType(btn.Tag, String)) + 1
        If 2 < value Then value = 0
        ChangeMailStatus(btn, value)

        SetDirtyData()
    End Sub

    ''' <summary>
    ''' Saves the destination fields into the entry for prevSoufuTabIndex. It does nothing until the
    ''' window has loaded.
    ''' </summary>
    Private Sub SetSoufuInfo()

        ' *コントロールが描画完了しているか
        If Me.IsLoaded = False Then Return

        ' *送付情報
        _soufuInfo(prevSoufuTabIndex).Company = RemoveNeedlessChar(txtZCompany.Text)
        _soufuInfo(prevSoufuTabIndex).Division = RemoveNeedlessChar(txtZDivision.Text)
        _soufuInfo(prevSoufuTabIndex).Simei = RemoveNeedlessChar(txtZSimei.Text)
        _soufuInfo(prevSoufuTabIndex).Yubin = RemoveNeedlessChar(txtZYubin.Text)
        ' The address and the noshi comment are stored as typed. The other fields pass through
        ' RemoveNeedlessChar.
        _soufuInfo(prevSoufuTabIndex).Jusyo = txtZJusyo.Text
        _soufuInfo(prevSoufuTabIndex).Tel = RemoveNeedlessChar(txtZTel.Text)
        _soufuInfo(prevSoufuTabIndex).Noshi = RemoveNeedlessChar(txtNoshi.Text)
        _soufuInfo(prevSoufuTabIndex).NoshiText = txtNoshiComment.Text
        _soufuInfo(prevSoufuTabIndex).HDeliveryDate = RemoveNeedlessChar(txtHDelivery_date.Text)
        _soufuInfo(prevSoufuTabIndex).HDeliveryTime = RemoveNeedlessChar(txtHDelivery_time.Text)
        _soufuInfo(prevSoufuTabIndex).DeliveryDate = RemoveNeedlessChar(txtDelivery_date.Text)
        _soufuInfo(prevSoufuTabIndex).DeliveryTime = RemoveNeedlessChar(GetComboBoxText(cboDelivery_time))
        _soufuInfo(prevSoufuTabIndex).Transfer = RemoveNeedlessChar(GetComboBoxText(cboTransfer))
        _soufuInfo(prevSoufuTabIndex).TransferKbn = RemoveNeedlessChar(GetComboBoxText(cboTransferKbn))
        _soufuInfo(prevSoufuTabIndex).OkuriNo = RemoveNeedlessChar(txtDenNo.Text)

        ' The grid is written back for single-destination tabs only. Tab 0 shows every line
        ' read-only and is never saved into detailData.
        If 0 < prevSoufuTabIndex Then
            SetDetail()
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds detailData from a backup copy plus the grid. It does nothing until the window has
    ''' loaded.
    ''' </summary>
    Private Sub SetDetail()

        ' *コントロールが描画完了しているか
        If Me.IsLoaded = False Then Return

        Dim dr As DataRow = Nothing
        Dim dt As Detail = Nothing
        ' Commits any row still being edited, so its values are in the grid items read below.
        grdDetail.CommitEdit(DataGridEditingUnit.Row, True)

        ' The backup is disposed by the Using block once the rebuild ends.
        Using bkUp As DataTable = detailData.Copy

            detailData.Rows.Clear()

            ' 一旦クリアするが、「送付先なし」は処理対象外
            For iSoufu As Integer = 1 To tabSoufu.Items.Count - 1
                ' Every destination other than the one being saved keeps its rows from the backup.
                ' Rows numbered 0 or beyond the last tab are not copied back, and the table ends
                ' up grouped by tab order.
                If prevSoufuTabIndex <> iSoufu Then
                    For Each dr In bkUp.Rows
                        If StringLib.EmptyToZeroI(dr("送付先").ToString) = iSoufu Then
                            detailData.Rows.Add(dr.ItemArray)
                        End If
                    Next
                Else
                    For ix As Integer = 0 To grdDetail.Items.Count - 2 ' *最終行は全て空白なので飛ばす
                        dt = CType(grdDetail.Items(ix), Detail)
                        ' Grid rows without an item ID are left out of detailData.
                        If Not String.IsNullOrEmpty(dt.ItemId) Then
                            ' *ID必須
                            dr = detailData.NewRow
                            ' The saved rows take the tab position as their destination number.
                            dr("送付先") = iSoufu
                            dr("商品ID") = StringLib.NullToEmpty(dt.ItemId)
                            dr("商品名") = StringLib.NullToEmpty(dt.ItemMei)
                            dr("カラー") = StringLib.NullToEmpty(dt.Color)
                            dr("サイズ") = StringLib.NullToEmpty(dt.Size)
                            dr("原価") = dt.Genka
                            dr("単価") = dt.Tanka
                            dr("数量") = dt.Suryo
                            dr("金額") = dt.Kingaku
                            dr("税区分") = StringLib.NullToEmpty(dt.ZeiKbn)
                            dr("出荷区分") = dt.SyuKbn
                            If dt.SyuYmd IsNot Nothing Then
                                ' A set ship date is stored as yyyy/MM/dd text, and a missing one
                                ' as an empty string.
                                dr("出荷日") = dt.SyuYmd.Value.ToString("yyyy/MM/dd")
                            Else
                                dr("出荷日") = String.Empty
                            End If
                            ' Each line's ZSimei is written to the 送付先名 column.
                            dr("送付先名") = StringLib.NullToEmpty(dt.ZSimei)
                            dr("メモ") = StringLib.NullToEmpty(dt.Memo)
                            dr("レコードNo") = StringLib.NullToEmpty(dt.RecNo)
                            dr("軽減区分") = StringLib.NullToEmpty(dt.ReducedKbn)
                            dr("税率") = StringLib.NullToEmpty(dt.TaxRate)
                            detailData.Rows.Add(dr)
                        End If
                    Next
                End If
            Next

        End Using

    End Sub

End Class
