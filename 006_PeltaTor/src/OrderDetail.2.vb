' Drives the money and reply parts of the order detail window. DisplayChumonT loads the stored
' per-rate tax summary of one order. ExecProportionalDistribution starts when the point/coupon
' title is double-clicked. It splits coupon and point use between the 8% and 10% totals that
' GetZeirateKomikinNukikin builds from detailData and from the grid rows of the shown destination
' tab. SetDefaultReducedKbn resets reduced-rate categories in those same two sources, reply tab
' headers become labels that open an edit dialog on double-click, and UpdateMailStatus refreshes
' the mail status buttons from CHUMON while keeping isDirtyData as it was.
Imports System.Data.SqlClient
Imports System.Text
Imports System.Windows
Imports System.Windows.Controls
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Data.Database

Partial Public Class OrderDetail
    Inherits System.Windows.Window

    ''' <summary>
    ''' 注文データを取得して描画
    ''' </summary>
    Private Sub DisplayChumonT(ByVal id As Long)

        ' Builds a query for one CHUMON_T row; id is a Long and is formatted directly into the
        ' WHERE clause.
        Dim cmdSql As New StringBuilder
        cmdSql.Append("SELECT")
        cmdSql.Append(" *")
        cmdSql.Append(" FROM [CHUMON_T]")
        cmdSql.AppendFormat(" WHERE [ID] = {0}", id)

        '注文データの読み込み
        Using dtChumonT As DataTable = _db.Read(cmdSql.ToString)

            ' Only the first row is used. With no row, the labels are blanked and CalcChumonT
            ' works the figures out afresh, as for a new order.
            If 0 < dtChumonT.Rows.Count Then
                Dim dr As DataRow = dtChumonT.Rows(0)

                ' Rates are stored as whole percents and shown as fractions, so a stored 10 is
                ' displayed as 0.1; the amount and tax labels show the stored text unchanged.
                Me.lblZeiRate1.Content = (StringLib.EmptyToZeroD(dr("ZEIRATE1").ToString) / 100).ToString
                Me.lblZeiRate1Kin.Content = StringLib.NullToEmpty(dr("ZEIRATE1KIN").ToString)
                Me.lblZeiRate1Zei.Content = StringLib.NullToEmpty(dr("ZEIRATE1ZEI").ToString)

                Me.lblZeiRate2.Content = (StringLib.EmptyToZeroD(dr("ZEIRATE2").ToString) / 100).ToString
                Me.lblZeiRate2Kin.Content = StringLib.NullToEmpty(dr("ZEIRATE2KIN").ToString)
                Me.lblZeiRate2Zei.Content = StringLib.NullToEmpty(dr("ZEIRATE2ZEI").ToString)

                Me.lblZeiRate3.Content = (StringLib.EmptyToZeroD(dr("ZEIRATE3").ToString) / 100).ToString
                Me.lblZeiRate3Kin.Content = StringLib.NullToEmpty(dr("ZEIRATE3KIN").ToString)
                Me.lblZeiRate3Zei.Content = StringLib.NullToEmpty(dr("ZEIRATE3ZEI").ToString)
            Else
                Me.lblZeiRate1.Content = String.Empty
                Me.lblZeiRate1Kin.Content = String.Empty
                Me.lblZeiRate1Zei.Content = String.Empty

                Me.lblZeiRate2.Content = String.Empty
                Me.lblZeiRate2Kin.Content = String.Empty
                Me.lblZeiRate2Zei.Content = String.Empty

                Me.lblZeiRate3.Content = String.Empty
                Me.lblZeiRate3Kin.Content = String.Empty
                Me.lblZeiRate3Zei.Content = String.Empty

                '新データの場合、初期選択はその時の税率とする
                CalcChumonT()
            End If
        End Using

        ' Set after both branches, so it shows the current _zeiInfo.NormalRate whether or not a
        ' row was found.
        lblPrevCalcZeiRate.Content = _zeiInfo.NormalRate.ToString
    End Sub

    ''' <summary>
    ''' 税込・税抜きでの税率別金額を取得する。
    ''' </summary>
    ''' <param name="isAddShipping">送料・手数料を含めるかをしめす。含める場合trueをセットする。</param>
    ''' <param name="zeirate">税率の配列</param>
    ''' <param name="zeikomiKin">税込金額の配列</param>
    ''' <param name="zeinukiKin">税抜金額の配列</param>
    ''' <remarks>当メソッドを呼ぶ前にdetailDataは最新の状態にしておくこと。</remarks>
    Private Sub GetZeirateKomikinNukikin(ByVal isAddShipping As Boolean, _
                                         ByRef zeirate As Decimal(), _
                                         ByRef zeikomiKin As Long(), _
                                         ByRef zeinukiKin As Long())

        ' Sums amounts by rate into three slots: 0 for the normal rate, 1 for the reduced rate
        ' (軽減区分 1) and 2 for the old normal rate (軽減区分 2). Any other category, including negatives
        ' clamped to 0 below, falls into slot 0. The arrays must have three elements and are added
        ' to, not reset, so callers pass zeroed arrays; zeirate only gains entries for slots that
        ' receive rows.
        Dim kin As Long = 0
        Dim keigenKbn As Integer = 0
        For Each dr As DataRow In detailData.Rows
            ' Rows without a 商品ID carry no item and are skipped.
            If Not String.IsNullOrEmpty(dr("商品ID").ToString) Then
                ' Rows of the destination shown in the tab are skipped here, because the grid
                ' holds their current edits. The grid rows are added below.
                If StringLib.EmptyToZeroI(dr("送付先").ToString) <> tabSoufu.SelectedIndex Then '表示中の送付先は除外
                    kin = StringLib.EmptyToZeroL(dr("金額").ToString)
                    keigenKbn = StringLib.EmptyToZeroI(dr("軽減区分").ToString)

                    If keigenKbn < 0 Then keigenKbn = 0

                    ' Rows whose 税区分 equals ZEIKBN_INCLUDE add to the tax-inclusive array; every
                    ' other value adds to the tax-exclusive one.
                    If String.Compare(dr("税区分").ToString, ZEIKBN_INCLUDE) = 0 Then
                        Select Case keigenKbn
                            Case 1 '軽減
                                zeirate(1) = _zeiInfo.ReducedRate
                                zeikomiKin(1) += kin
                            Case 2 '税率変更前
                                zeirate(2) = _zeiInfo.OldNormalRate
                                zeikomiKin(2) += kin
                            Case Else
                                zeirate(0) = _zeiInfo.NormalRate
                                zeikomiKin(0) += kin
                        End Select
                    Else
                        Select Case keigenKbn
                            Case 1 '軽減
                                zeirate(1) = _zeiInfo.ReducedRate
                                zeinukiKin(1) += kin
                            Case 2 '税率変更前
                                zeirate(2) = _zeiInfo.OldNormalRate
                                zeinukiKin(2) += kin
                            Case Else
                                zeirate(0) = _zeiInfo.NormalRate
                                zeinukiKin(0) += kin
                        End Select
                    End If
                End If
            End If
        Next

        '詳細で表示中の送付先
        If 0 <= tabSoufu.SelectedIndex Then

            Dim dt As Detail = Nothing
            For i As Integer = 0 To grdDetail.Items.Count - 1
                ' Items whose type name is NamedObject (the new-row placeholder) are not Detail
                ' objects and would fail the DirectCast.
                If String.Compare(TypeName(grdDetail.Items(i)), "NamedObject", True) <> 0 Then '行追加行は除外

                    dt = DirectCast(grdDetail.Items(i), Detail) '合計行以外
                    If dt.SoufuNo = tabSoufu.SelectedIndex Then

                        ' Decimal.ToInt64 drops any fraction toward zero, so a Kingaku of 1234.9
                        ' adds 1234.
                        kin = Decimal.ToInt64(dt.Kingaku)
                        keigenKbn = StringLib.EmptyToZeroI(dt.ReducedKbn)

                        If keigenKbn < 0 Then keigenKbn = 0

                        If String.Compare(dt.ZeiKbn, ZEIKBN_INCLUDE) = 0 Then
                            Select Case keigenKbn
                                Case 1 '軽減
                                    zeirate(1) = _zeiInfo.ReducedRate
                                    zeikomiKin(1) += kin
                                Case 2 '税率変更前
                                    zeirate(2) = _zeiInfo.OldNormalRate
                                    zeikomiKin(2) += kin
                                Case Else
                                    zeirate(0) = _zeiInfo.NormalRate
                                    zeikomiKin(0) += kin
                            End Select
                        Else
                            Select Case keigenKbn
                                Case 1 '軽減
                                    zeirate(1) = _zeiInfo.ReducedRate
                                    zeinukiKin(1) += kin
                                Case 2 '税率変更前
                                    zeirate(2) = _zeiInfo.OldNormalRate
                                    zeinukiKin(2) += kin
                                Case Else
                                    zeirate(0) = _zeiInfo.NormalRate
                                    zeinukiKin(0) += kin
                            End Select
                        End If
                    End If
                End If
            Next

        End If

        '送料の税込みを再計算
        If isAddShipping Then
            Dim shipping As Long = StringLib.EmptyToZeroL(StringLib.PicupNum(txtShipping.Text))
            Dim handling As Long = StringLib.EmptyToZeroL(StringLib.PicupNum(txtHandling.Text))

            ' isExistReduce is true when slot 2 holds any inclusive or exclusive amount; it
            ' decides whether shipping and handling go to slot 0 or slot 2.
            Dim isExistReduce As Boolean = False
            If (zeikomiKin(2) + zeinukiKin(2) <> 0) Then
                isExistReduce = True
            End If

            ' A nonzero tax kbn puts that fee into the tax-inclusive totals. Slot 2 is used only
            ' when _zeiInfo.IsExistReduced is set and slot 2 already has amounts; otherwise the
            ' fee goes to slot 0.
            If _zeiInfo.IsExistReduced Then
                If isExistReduce = False Then
                    If 0 <> _shop.Shipping_taxkbn Then
                        zeikomiKin(0) += shipping
                    End If
                    If 0 <> _shop.Handling_taxkbn Then
                        zeikomiKin(0) += handling
                    End If
                Else
                    If 0 <> _shop.Shipping_taxkbn Then
                        zeikomiKin(2) += shipping
                    End If
                    If 0 <> _shop.Handling_taxkbn Then
                        zeikomiKin(2) += handling
                    End If
                End If
            Else
                If 0 <> _shop.Shipping_taxkbn Then
                    zeikomiKin(0) += shipping
                End If
                If 0 <> _shop.Handling_taxkbn Then
                    zeikomiKin(0) += handling
                End If
            End If

            '送料・手数料の税抜き
            If 0 = _shop.Shipping_taxkbn OrElse 0 = _shop.Handling_taxkbn Then
                If 0 <> _shop.Shipping_taxkbn Then
                    If isExistReduce = False Then
                        zeinukiKin(0) += handling '標準税率
                    Else
                        zeinukiKin(2) += handling '標準税率
                    End If

                ElseIf 0 <> _shop.Handling_taxkbn Then
                    If isExistReduce = False Then
                        zeinukiKin(0) += shipping '標準税率
                    Else
                        zeinukiKin(2) += shipping '標準税率
                    End If
                Else
                    If isExistReduce = False Then
                        zeinukiKin(0) += (shipping + handling) '標準税率
                    Else
                        zeinukiKin(2) += (shipping + handling) '標準税率
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' 按分する
    ''' </summary>
    Private Sub ExecProportionalDistribution()

        'ポイントまたはクーポンを按分するには、注文書SummaryタブのtxtTotal以外の値(消費税、送料等)が最新の状態にする必要がある。
        'その為、一度DETAIL_Tの情報を元に状態を作ったうえで、按分を行う。
        'その後、更にもう一度DETAIL_Tの情報を元に最新の状態にする。

        Dim zeirate As Decimal() = New Decimal() {Decimal.Zero, Decimal.Zero, Decimal.Zero} '行の税率格納用
        ' Every array uses the slot order of GetZeirateKomikinNukikin: 0 normal, 1 reduced, 2 old
        ' normal rate.
        Dim komiKin As Long() = New Long() {0, 0, 0} '税込金額
        Dim nukiKin As Long() = New Long() {0, 0, 0} '税抜金額
        Dim zei As Long() = New Long() {0, 0, 0} '税額
        Dim uchiZei As Long() = New Long() {0, 0, 0} '税込金額に含まれる税額

        ' The first pass leaves out shipping and handling, so the coupon is split on item amounts
        ' only.
        GetZeirateKomikinNukikin(False, zeirate, komiKin, nukiKin)

        ' Tax on an exclusive amount is amount × rate, rounded by TaxRoundUpOff.
        zei(0) = CLng(TaxRoundUpOff(nukiKin(0) * _zeiInfo.NormalRate))
        zei(1) = CLng(TaxRoundUpOff(nukiKin(1) * _zeiInfo.ReducedRate))
        zei(2) = CLng(TaxRoundUpOff(nukiKin(2) * _zeiInfo.OldNormalRate))

        Dim totalTax As Decimal
        ' Tax contained in an inclusive amount is komi × r×100 / (100 + r×100); for example, 1100
        ' at rate 0.1 gives 1100 × 10 / 110 = 100.
        totalTax = komiKin(0) * (_zeiInfo.NormalRate * 100) / (100 + (_zeiInfo.NormalRate * 100))
        uchiZei(0) = CLng(TaxRoundUpOff(totalTax))

        totalTax = komiKin(1) * (_zeiInfo.ReducedRate * 100) / (100 + (_zeiInfo.ReducedRate * 100))
        uchiZei(1) = CLng(TaxRoundUpOff(totalTax))

        totalTax = komiKin(2) * (_zeiInfo.OldNormalRate * 100) / (100 + (_zeiInfo.OldNormalRate * 100))
        uchiZei(2) = CLng(TaxRoundUpOff(totalTax))

        ' A slot whose inclusive, exclusive and tax sum is nonzero gets its rate set; a slot whose
        ' rate stays zero is counted in neither kingaku8 nor kingaku10.
        If 0 <> komiKin(0) + nukiKin(0) + zei(0) Then
            zeirate(0) = _zeiInfo.NormalRate
        End If

        If 0 <> komiKin(1) + nukiKin(1) + zei(1) Then
            zeirate(1) = _zeiInfo.ReducedRate
        End If

        If 0 <> komiKin(2) + nukiKin(2) + zei(2) Then
            zeirate(2) = _zeiInfo.OldNormalRate
        End If

        Dim kingaku8 As Decimal '8%の金額
        Dim kingaku10 As Decimal '10%の金額
        Dim point As Decimal
        Dim point8 As Decimal '8%に配分される額
        Dim point10 As Decimal '10%に配分される額
        Dim kingakuRate0 As Decimal '税率別の金額
        Dim kingakuRate1 As Decimal
        Dim kingakuRate2 As Decimal
        ' Inclusive amount plus exclusive amount plus its tax, so both kinds of row end up as a
        ' tax-inclusive slot total.
        kingakuRate0 = komiKin(0) + nukiKin(0) + zei(0)
        kingakuRate1 = komiKin(1) + nukiKin(1) + zei(1)
        kingakuRate2 = komiKin(2) + nukiKin(2) + zei(2)

        '合計金額
        kingaku8 = 0
        kingaku10 = 0
        point = 0
        point8 = 0
        point10 = 0

        ' Slots are grouped by rate value, not by index: a slot at 0.1 adds to kingaku10 and one
        ' at 0.08 adds to kingaku8, so two slots can land in the same group, and any other rate is
        ' left out.
        If zeirate(0) = 0.1D Then
            kingaku10 += kingakuRate0
        ElseIf zeirate(0) = 0.08D Then
            kingaku8 += kingakuRate0
        End If
        If zeirate(1) = 0.1D Then
            kingaku10 += kingakuRate1
        ElseIf zeirate(1) = 0.08D Then
            kingaku8 += kingakuRate1
        End If
        If zeirate(2) = 0.1D Then
            kingaku10 += kingakuRate2
        ElseIf zeirate(2) = 0.08D Then
            kingaku8 += kingakuRate2
        End If

        'クーポン
        point = StringLib.EmptyToZeroD(txtUseCoupon.Text) + StringLib.EmptyToZeroD(txtUseCoupon10.Text)

        CalcProportionalDistribution(kingaku8, kingaku10, point, point8, point10)

        ' Results are written with thousands separators, and Tag is set to the same text as for
        ' the point boxes below.
        txtUseCoupon.Text = String.Format("{0:#,##0}", point8)
        txtUseCoupon10.Text = String.Format("{0:#,##0}", point10)
        txtUseCoupon.Tag = txtUseCoupon.Text
        txtUseCoupon10.Tag = txtUseCoupon10.Text

        '按分した後の値を再計算
        zeirate = New Decimal() {Decimal.Zero, Decimal.Zero, Decimal.Zero}

        komiKin = New Long() {0, 0, 0}
        nukiKin = New Long() {0, 0, 0}

        ' The second pass includes shipping and handling, so the point split sees the whole order.
        GetZeirateKomikinNukikin(True, zeirate, komiKin, nukiKin)

        '送料や割引額の分の消費税を再計算
        zei(0) = CLng(TaxRoundUpOff(nukiKin(0) * _zeiInfo.NormalRate))
        zei(1) = CLng(TaxRoundUpOff(nukiKin(1) * _zeiInfo.ReducedRate))
        zei(2) = CLng(TaxRoundUpOff(nukiKin(2) * _zeiInfo.OldNormalRate))

        totalTax = komiKin(0) * (_zeiInfo.NormalRate * 100) / (100 + (_zeiInfo.NormalRate * 100))
        uchiZei(0) = CLng(TaxRoundUpOff(totalTax))

        totalTax = komiKin(1) * (_zeiInfo.ReducedRate * 100) / (100 + (_zeiInfo.ReducedRate * 100))
        uchiZei(1) = CLng(TaxRoundUpOff(totalTax))

        totalTax = komiKin(2) * (_zeiInfo.OldNormalRate * 100) / (100 + (_zeiInfo.OldNormalRate * 100))
        uchiZei(2) = CLng(TaxRoundUpOff(totalTax))

        If 0 <> komiKin(0) + nukiKin(0) + zei(0) Then
            zeirate(0) = _zeiInfo.NormalRate
        End If

        If 0 <> komiKin(1) + nukiKin(1) + zei(1) Then
            zeirate(1) = _zeiInfo.ReducedRate
        End If

        If 0 <> komiKin(2) + nukiKin(2) + zei(2) Then
            zeirate(2) = _zeiInfo.OldNormalRate
        End If

        kingakuRate0 = komiKin(0) + nukiKin(0) + zei(0)
        kingakuRate1 = komiKin(1) + nukiKin(1) + zei(1)
        kingakuRate2 = komiKin(2) + nukiKin(2) + zei(2)

        'クーポン利用分を差し引く
        kingaku8 = StringLib.EmptyToZeroD(txtUseCoupon.Text) * -1
        kingaku10 = StringLib.EmptyToZeroD(txtUseCoupon10.Text) * -1

        point = 0
        point8 = 0
        point10 = 0

        If zeirate(0) = 0.1D Then
            kingaku10 += kingakuRate0
        ElseIf zeirate(0) = 0.08D Then
            kingaku8 += kingakuRate0
        End If
        If zeirate(1) = 0.1D Then
            kingaku10 += kingakuRate1
        ElseIf zeirate(1) = 0.08D Then
            kingaku8 += kingakuRate1
        End If
        If zeirate(2) = 0.1D Then
            kingaku10 += kingakuRate2
        ElseIf zeirate(2) = 0.08D Then
            kingaku8 += kingakuRate2
        End If

        'ポイント
        point = StringLib.EmptyToZeroD(txtUsePoint.Text) + StringLib.EmptyToZeroD(txtUsePoint10.Text)

        ' Points follow the same proportional split as the coupon, on the reduced totals.
        CalcProportionalDistribution(kingaku8, kingaku10, point, point8, point10)

        txtUsePoint.Text = String.Format("{0:#,##0}", point8)
        txtUsePoint10.Text = String.Format("{0:#,##0}", point10)
        txtUsePoint.Tag = txtUsePoint.Text '完了反映
        txtUsePoint10.Tag = txtUsePoint10.Text '完了反映

        ' With the coupon and point boxes updated, CalcChumonT recomputes the order figures.
        CalcChumonT()
    End Sub

    ''' <summary>
    ''' 按分処理
    ''' </summary>
    Private Sub CalcProportionalDistribution(ByVal kingaku8 As Decimal, ByVal kingaku10 As Decimal, ByVal point As Decimal, ByRef point8 As Decimal, ByRef point10 As Decimal)

        ' Splits point between the two groups in proportion to their amounts and returns the
        ' shares through point8 and point10.
        Dim sumZeinuki As Decimal '税抜き合計
        Dim rest As Decimal '按分して余ったポイント

        sumZeinuki = kingaku8 + kingaku10

        ' Outputs are reset first, so a zero total returns 0 for both without dividing.
        point8 = 0
        point10 = 0

        If 0 = sumZeinuki Then Exit Sub

        ' Example: kingaku8 3000, kingaku10 7000 and point 1001 give shares of 300.3 and 700.7
        ' before NumberLib.Round.
        point8 = NumberLib.Round((kingaku8 / sumZeinuki) * point)
        point10 = NumberLib.Round((kingaku10 / sumZeinuki) * point)
        ' rest holds whatever the rounding left over, so point8 + point10 equals point after it is
        ' assigned.
        rest = point - (point8 + point10)

        ' The remainder goes to the larger group; on a tie it goes to the 10% group.
        If kingaku8 < kingaku10 Then
            point10 += rest
        ElseIf kingaku8 > kingaku10 Then
            point8 += rest
        Else
            point10 += rest
        End If

    End Sub

    Private Sub lblUsePointCouponTitleMouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

        ' The dialog defaults to No, and distribution runs only on Yes, overwriting all four
        ' coupon and point boxes.
        If MessageBoxResult.Yes = MessageBoxEx.Show(Me, "ポイント／クーポン利用を按分しますか？", Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) Then
            ExecProportionalDistribution()
        End If

    End Sub

    ''' <summary>
    ''' 合計行と送付先タブ表示の内容と軽減区分のデフォルトを設定変更
    ''' </summary>
    Private Sub SetDefaultReducedKbn()

        ' Rows of other destinations are reset in detailData from GetDefaultReducedKbn, keyed by
        ' 商品ID; rows of the shown tab are handled through the grid below.
        For Each dr As DataRow In detailData.Rows
            If Not String.IsNullOrEmpty(dr("商品ID").ToString) Then
                If StringLib.EmptyToZeroI(dr("送付先").ToString) <> tabSoufu.SelectedIndex Then
                    '合計行
                    'キャッシュされている商品情報から設定値を取得
                    dr("軽減区分") = GetDefaultReducedKbn(dr("商品ID").ToString)
                End If
            End If
        Next

        ' For tabs other than 0, Detail objects of that tab get their default 軽減区分 as text. The
        ' index runs over data.Details but reads grdDetail.Items, so the grid must hold at least
        ' that many Detail items.
        If tabSoufu.SelectedIndex <> 0 Then
            Dim dt As Detail = Nothing
            For i As Integer = 0 To data.Details.Count - 1
                dt = DirectCast(grdDetail.Items(i), Detail)
                If dt.SoufuNo = tabSoufu.SelectedIndex Then
                    '送付先タブ表示中
                    If Not String.IsNullOrEmpty(dt.ItemId) Then
                        dt.ReducedKbn = GetDefaultReducedKbn(dt.ItemId).ToString
                    End If
                End If
            Next
        Else
            '送付先タブ0「送付先指定なし」の場合は軽減対象を計算結果に反映する
            DisplaySoufuDetail(tabSoufu.SelectedIndex)
        End If
    End Sub

    ''' <summary>
    ''' 返信タブの初期処理
    ''' </summary>
    Private Sub SetReplyTabInitialize()
        ' Each call swaps a tab header for a label that remembers the matching text box, so the
        ' header can open the edit dialog.
        SetTabItemHeaderLabel(tabIkenItem, txtIken)
        SetTabItemHeaderLabel(tabReplyItemOrder, txtReplyOrder)
        SetTabItemHeaderLabel(tabReplyItemSyuka, txtReplySyuka)
        SetTabItemHeaderLabel(tabReplyItemNyukin, txtReplyNyukin)
        SetTabItemHeaderLabel(tabReplyItemTokusoku, txtReplyTokusoku)
        SetTabItemHeaderLabel(tabReplyItemMemo1, txtReplyMemo1)
        SetTabItemHeaderLabel(tabReplyItemMemo2, txtReplyMemo2)
        SetTabItemHeaderLabel(tabReplyItemMemo3, txtReplyMemo3)

    End Sub

    ''' <summary>
    ''' The original header must be a String, because the double-click handler casts the label's
    ''' Content back to String for the dialog title.
    ''' </summary>
    Private Sub SetTabItemHeaderLabel(ByRef tabItemControl As System.Windows.Controls.TabItem, ByRef txtControl As System.Windows.Controls.TextBox)

        Dim labelControl As New Label
        labelControl.Content = tabItemControl.Header
        labelControl.Tag = txtControl
        AddHandler labelControl.MouseDoubleClick, AddressOf Me.tabItemHeaderMouseDoubleClick
        ' Replacing the header with the Label is what makes the tab header respond to
        ' double-clicks.
        tabItemControl.Header = labelControl
    End Sub

    Private Sub tabItemHeaderMouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs)

        Dim labelControl As Label = DirectCast(sender, Label)
        Dim dlg As New OrderDetailReply
        dlg.Title = DirectCast(labelControl.Content, String)
        dlg.Text = DirectCast(labelControl.Tag, TextBox).Text
        dlg.Owner = Me

        dlg.ShowDialog()

        ' Text is copied back only when the dialog reports an edit, so closing without changes
        ' leaves the box untouched.
        If dlg.IsEdited Then
            DirectCast(labelControl.Tag, TextBox).Text = dlg.Text
        End If

    End Sub

    ''' <summary>
    ''' メール送信日時の更新
    ''' </summary>
    Public Sub UpdateMailStatus()

        ' An empty or zero ID means there is no stored order to read statuses from.
        If StringLib.EmptyToZeroI(txtID.Text) = 0 Then Exit Sub

        ' The dirty flag is kept here and written back after the buttons are refreshed, so that
        ' loading statuses from the database leaves it as it was.
        Dim iDirtyData = isDirtyData

        Dim sql As String


        Dim dt As DataTable
        Dim dr As DataRow

        '取得するテーブル
        'メール送信予備3、メール送信予備4は同列で画面上にはStatus3,4を利用しているため、重複しない必要最小限のカラムのみ取得
        sql = <SQL>
SELECT
	[注文受付送信]
	,[出荷案内送信]
	,[入金確認送信]
	,[督促送信]
	,[フォローメール送信]
	,[メール送信予備1]
	,[メール送信予備2]
FROM [CHUMON]
WHERE [CHUMON].[ID] = <%= StringLib.EmptyToZeroI(txtID.Text) %></SQL>.Value.Replace(vbTab, " ")

        ' The query is an XML literal whose tabs are replaced with spaces; the ID is embedded as
        ' an integer.
        dt = _db.Read(sql)

        Using dt
            ' With no matching row, the buttons keep their current state.
            If dt.Rows.Count = 0 Then Exit Sub
            '注文データの読み込み
            dr = dt.Rows(0)

            '各状況の表示
            ChangeMailStatus(btnStatus1, StringLib.EmptyToZeroI(dr("注文受付送信").ToString))
            ' Columns map in select order onto btnStatus1 to btnStatus7, each converted to an
            ' integer before ChangeMailStatus.
            ChangeMailStatus(btnStatus2, StringLib.EmptyToZeroI(dr("出荷案内送信").ToString))
            ChangeMailStatus(btnStatus3, StringLib.EmptyToZeroI(dr("入金確認送信").ToString))
            ChangeMailStatus(btnStatus4, StringLib.EmptyToZeroI(dr("督促送信").ToString))
            ChangeMailStatus(btnStatus5, StringLib.EmptyToZeroI(dr("フォローメール送信").ToString))
            ChangeMailStatus(btnStatus6, StringLib.EmptyToZeroI(dr("メール送信予備1").ToString))
            ChangeMailStatus(btnStatus7, StringLib.EmptyToZeroI(dr("メール送信予備2").ToString))
        End Using

        isDirtyData = iDirtyData '更新前の状態に書き換える。

    End Sub

End Class
