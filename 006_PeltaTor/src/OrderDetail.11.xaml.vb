' Keeps an order's payment method and its per-tax-rate totals in step with its lines, working on
' the same window state. That state is the database handle _db, the tax settings _zeiInfo, the
' shop settings _shop, the line table detailData, the bound data.Details and the ship-to tabs
' tabSoufu with their grid grdDetail. Lines of the ship-to tab that is not selected are read from
' detailData, while the selected tab's lines are read from grdDetail. The tax-class helpers
' rewrite 軽減区分 and call NotifyCalc when they change a class. CalcChumonT writes its results into
' the lblZeiRate labels, and UpdateChumonT reads those labels back, so CalcChumonT must run before
' UpdateChumonT for the stored CHUMON_T row to match the screen.
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data.Database
Imports Tortevex.Tsuhan.Common.ConfigModule
Imports Tortevex.Tsuhan.Common.Logs

Partial Public Class OrderDetail
    Inherits Window

    ''' <summary>
    ''' 支払方法がリストにないエイリアス項目である場合の補正
    ''' </summary>
    ''' <param name="shopId">対象ショップ</param>
    ''' <param name="payment">確認する項目名</param>
    ''' <returns>補正後支払方法</returns>
    Public Function CheckPaymentAlias(ByVal shopId As String, ByVal payment As String) As String
        ' Starts as the input, so when no alias row matches, the same text is returned and no
        ' UPDATE is issued.
        Dim methodValue As String = payment

        Dim sql As New StringBuilder
        sql.Append("SELECT")
        sql.Append(" [METHOD]")
        sql.Append(" FROM [PAYMENT]")
        ' Both filter values go through _db.Escape before being quoted into the SQL text, because
        ' the statement is built as a string rather than with parameters.
        sql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(shopId))
        sql.AppendFormat(" AND [ALIAS] = '{0}'", _db.Escape(payment))
        ' Sorting by METHOD makes the result repeatable when several methods share one alias: the
        ' first in sort order is taken.
        sql.Append(" ORDER BY")
        sql.Append(" [METHOD]")
        Using dtPayment As DataTable = _db.Read(sql.ToString)
            If 0 < dtPayment.Rows.Count Then
                With dtPayment.Rows(0)
                    ' Only the first row is used; any further matches are ignored.
                    methodValue = StringLib.NullToEmpty(.Item("METHOD").ToString)

                End With
            End If
        End Using
        ' Writes back only when the mapped method differs from what was passed, e.g. alias "A"
        ' mapped to method "B" updates CHUMON to "B" and returns "B".
        If String.Compare(methodValue, payment) <> 0 Then
            ' Clears the builder so it can be reused for the UPDATE statement.
            sql.Length = 0
            sql.Append("UPDATE [CHUMON] SET")
            sql.AppendFormat(" [支払方法] = '{0}'", _db.Escape(methodValue))
            ' The order ID comes from txtID; empty text is turned into 0 by EmptyToZeroL before
            ' being placed in the WHERE clause.
            sql.AppendFormat(" WHERE [ID] = {0}", StringLib.EmptyToZeroL(txtID.Text))
            _db.Execute(sql.ToString)
        End If

        ' Callers get either the corrected method or the unchanged input.
        Return methodValue
    End Function

    ''' <summary>
    ''' 商品明細でのKey操作
    ''' </summary>
    Private Sub grdDetail_PreviewKeyDown(sender As Object, e As System.Windows.Input.KeyEventArgs) Handles grdDetail.PreviewKeyDown
        ' OriginalSource is the element that received the key inside the grid; Enter is acted on
        ' only when it is present.
        Dim uiFocus As UIElement = e.OriginalSource
        If e.Key = Key.Enter AndAlso uiFocus IsNot Nothing Then
            ' Marking the event handled stops the DataGrid's own Enter behaviour of moving down a
            ' row, so MoveToNextColumnForDataGrid can move across to the next column instead.
            e.Handled = True
            CommonClass.MoveToNextColumnForDataGrid(grdDetail)
        ElseIf e.Key = Key.Delete Then
        End If
    End Sub


    ''' <summary>
    ''' 軽減区分のデフォルト値を取得
    ''' </summary>
    Private Function GetDefaultReducedKbn(ByVal itemId As String) As Integer
        Dim reducedKbn As Integer = 0
        ' Looks the item up under the shop currently shown in cboShop_id together with the given
        ' item ID.
        Dim item As New Tortevex.Tsuhan.Data.Item(_db, cboShop_id.Text, itemId)
        ' An empty ItemId is taken to mean the item was not found, and -1 is used so the Integer
        ' overload falls back to the shop default.
        If Not String.IsNullOrEmpty(item.ItemId) Then
            reducedKbn = item.ReducedKbn
        Else
            reducedKbn = -1
        End If
        ' Calls the Integer overload of the same name; overload resolution picks it by argument
        ' type, so this is not recursion.
        Return GetDefaultReducedKbn(reducedKbn)
    End Function

    ''' <summary>
    ''' 軽減区分のデフォルト値を取得
    ''' </summary>
    ''' <param name="itemReducedKbn">アイテムの軽減区分(0=外税または内税、1=軽減税率（無し）、-1未定)</param>
    ''' <returns>0=外税(内税)、1=軽減税率（有り）、2=旧税率</returns>
    Private Function GetDefaultReducedKbn(ByVal itemReducedKbn As Integer) As Integer
        ' Any value other than -1 passes through unless it is 1 and no reduced rate exists.
        Dim reducedKbn As Integer = itemReducedKbn
        If itemReducedKbn = -1 Then
            ' -1 (undecided) takes the shop's configured class.
            reducedKbn = _shop.ReducedKbn   'Type=1,4=旧税率 Type=2,5=新税率
        End If
        ' Class 1 is only valid while a reduced rate exists; otherwise it is lowered to 0.
        ' Example: item not found, shop class 1, no reduced rate gives -1, then 1, then 0.
        If reducedKbn = 1 AndAlso Not _zeiInfo.IsExistReduced Then
            'Type=4,5対応
            reducedKbn = 0  'Type=4は「新税率」で値を設定
        End If
        Return reducedKbn
    End Function


    ''' <summary>
    '''  軽減税率を踏まえた税率を明細へ設定
    ''' </summary>
    Private Sub SetDetailTaxRate()
        ' Rates are held as fractions and multiplied by 100, so the 税率 column stores them as
        ' percent strings.
        Dim zeiRate As String = (_zeiInfo.NormalRate * 100).ToString    '通常税率
        Dim zeiReducedRate As String = (_zeiInfo.ReducedRate * 100).ToString    '軽減税率
        Dim zeiOldNormalRate As String = (_zeiInfo.OldNormalRate * 100).ToString    '旧通常税率
        Dim changed As Boolean = False
        For Each row As DataRow In detailData.Rows
            ' Rows without an item ID are skipped, so blank lines keep whatever rate they had.
            If String.IsNullOrEmpty(row.Item("商品ID").ToString) Then Continue For
            Select Case StringLib.EmptyToZeroI(row.Item("軽減区分").ToString)
                Case 1 '軽減区分=1
                    If _zeiInfo.IsExistReduced Then
                        row.Item("税率") = zeiReducedRate   '軽減税率
                    Else
                        ' The class is lowered in the row itself as well as the rate, and the
                        ' change is flagged so totals are recalculated afterwards.
                        row.Item("軽減区分") = (0).ToString 'Type=4
                        changed = True
                        row.Item("税率") = zeiRate   '通常税率
                    End If
                Case 2   '軽減区分=2
                    row.Item("税率") = zeiOldNormalRate   '旧通常税率(5%)
                ' Every class not matched above, including 0 and -1, gets the normal rate.
                Case Else
                    '軽減区分=0または-1
                    row.Item("税率") = zeiRate   '通常税率
            End Select
        Next
        ' Recalculation is requested only when a class was rewritten; rate-only updates do not
        ' trigger it.
        If changed Then
            NotifyCalc.GetInstance.Calc()
        End If
    End Sub

    ''' <summary>
    ''' 明細に旧税率の商品が含まれているか（他のタブへの反映状態含む）を確認する
    ''' </summary>
    ''' <returns>True=旧税率の商品が含まれている</returns>
    Private Function IsExistOldRate() As Boolean
        ' Checks two sources: first the detailData rows of the other tabs, then the grid items of
        ' the selected tab. It returns on the first class-2 line found.
        For Each row As DataRow In detailData.Rows
            '他タブは参照のみ
            If String.IsNullOrEmpty(row.Item("商品ID").ToString) Then Continue For
            ' As in CalcChumonT, lines of the selected tab come from the grid.
            If StringLib.EmptyToZeroI(row.Item("送付先").ToString) = tabSoufu.SelectedIndex Then Continue For
            Select Case StringLib.EmptyToZeroI(row.Item("軽減区分").ToString)
                Case 2   '軽減区分=2
                    Return True
            End Select
        Next
        ' When no tab is selected (index -1), the grid pass is skipped.
        If tabSoufu.SelectedIndex >= 0 Then
            'カレントタブのデータも確認
            Dim detail As Detail = Nothing
            For i As Integer = 0 To grdDetail.Items.Count - 1
                ' The DataGrid's new-item placeholder has the type name NamedObject and is not a
                ' Detail, so it is skipped before the cast.
                If String.Compare(TypeName(grdDetail.Items(i)), "NamedObject", True) = 0 Then Continue For
                detail = grdDetail.Items(i)
                ' Only grid items belonging to the selected tab count; the other tabs were covered
                ' by the detailData pass.
                If detail.SoufuNo = tabSoufu.SelectedIndex Then
                    Select Case StringLib.EmptyToZeroI(detail.ReducedKbn)
                        Case 2   '軽減区分=2
                            Return True
                    End Select
                End If
            Next
        End If
        Return False
    End Function
    ''' <summary>
    '''  明細に新税率商品が含まれているか（他のタブへの反映状態含む）を確認する
    ''' </summary>
    ''' <returns>True=新税率の商品が含まれている</returns>
    Private Function IsExistNewRate() As Boolean
        ' Same two-pass scan as IsExistOldRate, but it returns True on the first line of class 0
        ' or 1.
        For Each row As DataRow In detailData.Rows
            '他タブは参照のみ
            If String.IsNullOrEmpty(row.Item("商品ID").ToString) Then Continue For
            ' The selected tab's rows are skipped here, as in IsExistOldRate.
            If StringLib.EmptyToZeroI(row.Item("送付先").ToString) = tabSoufu.SelectedIndex Then Continue For
            Select Case StringLib.EmptyToZeroI(row.Item("軽減区分").ToString)
                Case 0, 1 '軽減区分=0,1
                    Return True
            End Select
        Next
        ' Unlike IsExistOldRate, the grid pass runs for every selected index except 0, including
        ' -1.
        If tabSoufu.SelectedIndex <> 0 Then
            'カレントタブのデータも確認
            Dim detail As Detail = Nothing
            For i As Integer = 0 To grdDetail.Items.Count - 1
                If String.Compare(TypeName(grdDetail.Items(i)), "NamedObject", True) = 0 Then Continue For
                detail = grdDetail.Items(i)
                If detail.SoufuNo = tabSoufu.SelectedIndex Then
                    Select Case StringLib.EmptyToZeroI(detail.ReducedKbn)
                        Case 0, 1 '軽減区分=0,1
                            Return True
                    End Select
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' 対象商品の軽減区分を変換
    ''' </summary>
    ''' <param name="toKbn">変換対象（0=内税または外税,1=軽減税率,2=旧税率）</param>
    Private Sub ChangeReducedKbn(ByVal toKbn As Integer)
        ' Moves every line between the old-rate class and the current classes, in both detailData
        ' and data.Details. A toKbn of 0 or 1 turns class 2 into 0, never into 1, and a toKbn of 2
        ' turns classes 0 and 1 into 2. Other classes, such as -1, are left as they are.
        Dim changed As Boolean = False
        Dim row As DataRow
        Dim detail As Detail
        For Each row In detailData.Rows
            If String.IsNullOrEmpty(row.Item("商品ID").ToString) Then Continue For
            Select Case StringLib.EmptyToZeroI(row.Item("軽減区分").ToString)
                Case 2   '軽減区分=2
                    ' Example: toKbn = 1 with a class-2 row stores "0"; toKbn = 1 with a class-0
                    ' row changes nothing.
                    Select Case toKbn
                        Case 0, 1
                            row.Item("軽減区分") = (0).ToString
                            changed = True
                    End Select
                Case 0,
                    1
                    Select Case toKbn
                        Case 2   '軽減区分=2
                            row.Item("軽減区分") = (2).ToString
                            changed = True
                    End Select
            End Select
        Next
        ' data.Details is updated separately from detailData so that both views of the lines
        ' agree.
        For Each detail In data.Details
            If String.IsNullOrEmpty(detail.ItemId) Then Continue For
            Select Case StringLib.EmptyToZeroI(detail.ReducedKbn)
                Case 2   '軽減区分=2
                    Select Case toKbn
                        Case 0, 1
                            detail.ReducedKbn = (0).ToString
                            changed = True
                    End Select
                Case 0,
                    1
                    Select Case toKbn
                        Case 2   '軽減区分=2
                            detail.ReducedKbn = (2).ToString
                            changed = True
                    End Select
            End Select
        Next
        ' One recalculation is requested after both collections are processed, and only if
        ' something changed.
        If changed Then
            NotifyCalc.GetInstance.Calc()
        End If
    End Sub

    ''' <summary>
    ''' 注文内訳計算部分を切り出し（軽減税率用に簡素化）
    ''' </summary>
    Private Sub CalcChumonT()
        ' Totals the order by tax bucket. Index 0 is the normal rate, 1 the reduced rate and 2 the
        ' old rate. The Uti arrays hold tax-inclusive amounts and the Soto arrays hold
        ' tax-exclusive amounts. Results go to the lblZeiRate labels.
        Dim detailUseCoupon10 As Long
        Dim detailUseCoupon As Long
        Dim utiZeiBase As Decimal
        Dim paymentCommission As Long
        Dim detailUsePoint10 As Long
        Dim detailUsePoint As Long
        Dim SjKin As Long = 0
        Dim KindZei As Integer = 0
        Dim msCommission As Long
        Dim chumonTZeiRate() As Decimal = {0D, 0D, 0D}
        Dim chumonTUtiKin() As Long = {0, 0, 0}
        Dim chumonTSotoKin() As Long = {0, 0, 0}

        For Each row As DataRow In detailData.Rows
            '他タブは参照のみ
            If String.IsNullOrEmpty(row.Item("商品ID").ToString) Then Continue For
            ' Lines of the selected tab are skipped here and read from the grid below instead, so the
            ' totals reflect edits not yet written back to detailData.
            If StringLib.EmptyToZeroI(row.Item("送付先").ToString) = tabSoufu.SelectedIndex Then Continue For
            ' Amount and class come from the row text; the value is stored per line in 金額.
            SjKin = StringLib.EmptyToZeroL(row.Item("金額").ToString)
            KindZei = StringLib.EmptyToZeroI(row.Item("軽減区分").ToString)
            ' An undecided class (-1) or any other negative value is counted in the normal bucket.
            If KindZei < 0 Then KindZei = 0
            ' Only lines whose 税区分 equals ZEIKBN_INCLUDE are treated as tax-inclusive; every other
            ' value goes to the tax-exclusive arrays.
            If String.Compare(row.Item("税区分").ToString, ZEIKBN_INCLUDE) = 0 Then  '内税
                Select Case KindZei
                    Case 1  '軽減
                        chumonTZeiRate(1) = _zeiInfo.ReducedRate
                        chumonTUtiKin(1) += SjKin
                    Case 2  '旧税率
                        chumonTZeiRate(2) = _zeiInfo.OldNormalRate
                        chumonTUtiKin(2) += SjKin
                    Case Else
                        chumonTZeiRate(0) = _zeiInfo.NormalRate
                        chumonTUtiKin(0) += SjKin
                End Select
            Else    '外税
                Select Case KindZei
                    Case 1  '軽減
                        chumonTZeiRate(1) = _zeiInfo.ReducedRate
                        chumonTSotoKin(1) += SjKin
                    Case 2  '旧税率
                        chumonTZeiRate(2) = _zeiInfo.OldNormalRate
                        chumonTSotoKin(2) += SjKin
                    Case Else
                        chumonTZeiRate(0) = _zeiInfo.NormalRate
                        chumonTSotoKin(0) += SjKin
                End Select
            End If
        Next

        ' Adds the selected tab's lines from the grid, so totals include edits that have not yet
        ' been copied into detailData.
        If tabSoufu.SelectedIndex >= 0 Then
            'カレントタブのデータも確認
            Dim detail As Detail = Nothing
            For i As Integer = 0 To grdDetail.Items.Count - 1
                If String.Compare(TypeName(grdDetail.Items(i)), "NamedObject", True) = 0 Then Continue For
                detail = grdDetail.Items(i)
                If detail.SoufuNo = tabSoufu.SelectedIndex Then
                    ' Decimal.ToInt64 drops any fractional part of Kingaku, truncating toward
                    ' zero.
                    SjKin = Decimal.ToInt64(detail.Kingaku)
                    KindZei = StringLib.EmptyToZeroI(detail.ReducedKbn)
                    If KindZei < 0 Then KindZei = 0
                    If String.Compare(detail.ZeiKbn, ZEIKBN_INCLUDE) = 0 Then  '内税
                        Select Case KindZei
                            Case 1  '軽減
                                chumonTZeiRate(1) = _zeiInfo.ReducedRate
                                chumonTUtiKin(1) += SjKin
                            Case 2  '旧税率
                                chumonTZeiRate(2) = _zeiInfo.OldNormalRate
                                chumonTUtiKin(2) += SjKin
                            Case Else
                                chumonTZeiRate(0) = _zeiInfo.NormalRate
                                chumonTUtiKin(0) += SjKin
                        End Select
                    Else    '外税
                        Select Case KindZei
                            Case 1  '軽減
                                chumonTZeiRate(1) = _zeiInfo.ReducedRate
                                chumonTSotoKin(1) += SjKin
                            Case 2  '旧税率
                                chumonTZeiRate(2) = _zeiInfo.OldNormalRate
                                chumonTSotoKin(2) += SjKin
                            Case Else
                                chumonTZeiRate(0) = _zeiInfo.NormalRate
                                chumonTSotoKin(0) += SjKin
                        End Select
                    End If
                End If
            Next
        End If

        '送料'＄＊＊2008/07/30追加
        msCommission = StringLib.EmptyToZeroL(StringLib.PicupNum(txtShipping.Text))
        '手数料'＄＊＊2008/07/30追加
        paymentCommission = StringLib.EmptyToZeroL(StringLib.PicupNum(txtHandling.Text))

        ' Points and coupons are read from the text boxes; the plain and the "10" fields are kept
        ' apart because they are deducted from different buckets below.
        detailUsePoint = StringLib.EmptyToZeroL(StringLib.PicupNum(txtUsePoint.Text))
        detailUsePoint10 = StringLib.EmptyToZeroL(StringLib.PicupNum(txtUsePoint10.Text))
        detailUseCoupon = StringLib.EmptyToZeroL(StringLib.PicupNum(txtUseCoupon.Text))
        detailUseCoupon10 = StringLib.EmptyToZeroL(StringLib.PicupNum(txtUseCoupon10.Text))

        Dim zeiGaku() As Long = {0, 0, 0}
        Dim chumonTUtiZei() As Long = {0, 0, 0}

        Dim SoufuTaxruleexists As Boolean
        SoufuTaxruleexists = False
        ' The old-rate branch below is chosen whenever the old-rate bucket holds a non-zero net
        ' amount.
        If chumonTUtiKin(2) + chumonTSotoKin(2) <> 0 Then
            SoufuTaxruleexists = True
        End If

        ' With a reduced rate and no old-rate lines, the "10" points and coupons come off the
        ' normal inclusive bucket and the plain ones off the reduced bucket. Example: point 100
        ' and point10 200 reduce bucket 0 by 200 and bucket 1 by 100.
        If _zeiInfo.IsExistReduced Then '旧税率なし（通常：8%、内税：8%/108%）
            If Not SoufuTaxruleexists Then
                chumonTUtiKin(0) -= (detailUsePoint10 + detailUseCoupon10)
                If _shop.Shipping_taxkbn <> 0 Then
                    chumonTUtiKin(0) += msCommission
                End If
                If _shop.Handling_taxkbn <> 0 Then
                    chumonTUtiKin(0) += paymentCommission
                End If
                chumonTUtiKin(1) -= (detailUsePoint + detailUseCoupon) '*2008/07/30*
            Else
                ' When old-rate lines exist, every deduction and every tax-inclusive fee goes to
                ' the old-rate bucket instead.
                chumonTUtiKin(2) -= (detailUsePoint + detailUsePoint10 + detailUseCoupon + detailUseCoupon10)
                If _shop.Shipping_taxkbn <> 0 Then
                    chumonTUtiKin(2) += msCommission
                End If
                If _shop.Handling_taxkbn <> 0 Then
                    chumonTUtiKin(2) += paymentCommission
                End If
            End If
        Else    '旧税率あり（通常：5%）
            ' Without a reduced rate, all deductions and tax-inclusive fees go to the normal
            ' bucket.
            chumonTUtiKin(0) -= (detailUsePoint + detailUsePoint10 + detailUseCoupon + detailUseCoupon10)  '＄*＊ 2008/07/30 変更
            If _shop.Shipping_taxkbn <> 0 Then
                chumonTUtiKin(0) += msCommission
            End If
            If _shop.Handling_taxkbn <> 0 Then
                chumonTUtiKin(0) += paymentCommission
            End If
        End If

        '手数料　送料はどちらかに内税がある場合は
        '内税がある方にまとめる。

        If _shop.Shipping_taxkbn = 0 OrElse _shop.Handling_taxkbn = 0 Then
            If _shop.Shipping_taxkbn <> 0 Then
                If Not SoufuTaxruleexists Then
                    chumonTSotoKin(0) += paymentCommission
                Else
                    chumonTSotoKin(2) += paymentCommission
                End If
            ElseIf _shop.Handling_taxkbn <> 0 Then
                If Not SoufuTaxruleexists Then
                    chumonTSotoKin(0) += msCommission
                Else
                    chumonTSotoKin(2) += msCommission
                End If
            Else
                If Not SoufuTaxruleexists Then
                    chumonTSotoKin(0) += msCommission + paymentCommission
                Else
                    chumonTSotoKin(2) += msCommission + paymentCommission
                End If
            End If
        End If

        ' Tax on exclusive amounts is amount × rate, rounded by TaxRoundUpOff. Example: 1000 at
        ' 0.1 gives 100.
        zeiGaku(0) = Convert.ToInt64(TaxRoundUpOff(chumonTSotoKin(0) * _zeiInfo.NormalRate))    '通常
        zeiGaku(1) = Convert.ToInt64(TaxRoundUpOff(chumonTSotoKin(1) * _zeiInfo.ReducedRate))   '軽減
        zeiGaku(2) = Convert.ToInt64(TaxRoundUpOff(chumonTSotoKin(2) * _zeiInfo.OldNormalRate)) '旧税率
        '内消費税
        utiZeiBase = chumonTUtiKin(0) * (_zeiInfo.NormalRate * 100) / (100 + (_zeiInfo.NormalRate * 100))
        chumonTUtiZei(0) = Convert.ToInt64(TaxRoundUpOff(utiZeiBase))
        utiZeiBase = chumonTUtiKin(1) * (_zeiInfo.ReducedRate * 100) / (100 + (_zeiInfo.ReducedRate * 100))
        chumonTUtiZei(1) = Convert.ToInt64(TaxRoundUpOff(utiZeiBase))
        utiZeiBase = chumonTUtiKin(2) * (_zeiInfo.OldNormalRate * 100) / (100 + (_zeiInfo.OldNormalRate * 100))
        chumonTUtiZei(2) = Convert.ToInt64(TaxRoundUpOff(utiZeiBase))

        ' A bucket keeps rate 0 only when no line reached it and its final total is zero as well.
        If chumonTUtiKin(0) + chumonTSotoKin(0) + zeiGaku(0) <> 0 Then chumonTZeiRate(0) = _zeiInfo.NormalRate
        If chumonTUtiKin(1) + chumonTSotoKin(1) + zeiGaku(1) <> 0 Then chumonTZeiRate(1) = _zeiInfo.ReducedRate
        If chumonTUtiKin(2) + chumonTSotoKin(2) + zeiGaku(2) <> 0 Then chumonTZeiRate(2) = _zeiInfo.OldNormalRate

        ' Each Kin label is the tax-included total (inclusive + exclusive + exclusive tax), and
        ' each Zei label is the exclusive tax plus the tax extracted from inclusive amounts.
        lblZeiRate1.Content = Trim(chumonTZeiRate(0))
        lblZeiRate1Kin.Content = Trim(chumonTUtiKin(0) + chumonTSotoKin(0) + zeiGaku(0))
        lblZeiRate1Zei.Content = Trim(zeiGaku(0) + chumonTUtiZei(0))
        lblZeiRate2.Content = Trim(chumonTZeiRate(1))
        lblZeiRate2Kin.Content = Trim(chumonTUtiKin(1) + chumonTSotoKin(1) + zeiGaku(1))
        lblZeiRate2Zei.Content = Trim(zeiGaku(1) + chumonTUtiZei(1))
        lblZeiRate3.Content = Trim(chumonTZeiRate(2))
        lblZeiRate3Kin.Content = Trim(chumonTUtiKin(2) + chumonTSotoKin(2) + zeiGaku(2))
        lblZeiRate3Zei.Content = Trim(zeiGaku(2) + chumonTUtiZei(2))

        ' The difference between the tax entered in txtTax and the exclusive tax computed here is
        ' treated as a remainder to share out.
        Dim taxLeft As Decimal = StringLib.EmptyToZeroD(txtTax.Text)
        taxLeft -= zeiGaku(0)
        taxLeft -= zeiGaku(1)
        taxLeft -= zeiGaku(2)
        If taxLeft <> 0 Then
            Dim kin8 As Decimal = 0, kin10 As Decimal = 0

            ' CalcProportionalDistribution splits the remainder using the reduced and normal
            ' exclusive taxes and returns the two shares in kin8 and kin10.
            CalcProportionalDistribution(zeiGaku(1), zeiGaku(0), taxLeft, kin8, kin10)

            ' Each share goes to whichever of the first two rate labels shows 0.08 or 0.1, and is
            ' added to both its total and its tax. The third bucket is not adjusted.
            If StringLib.EmptyToZeroD(lblZeiRate1.Content) = 0.08D Then
                lblZeiRate1Kin.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate1Kin.Content) + kin8)
                lblZeiRate1Zei.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate1Zei.Content) + kin8)
            ElseIf StringLib.EmptyToZeroD(lblZeiRate1.Content) = 0.1D Then
                lblZeiRate1Kin.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate1Kin.Content) + kin10)
                lblZeiRate1Zei.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate1Zei.Content) + kin10)
            End If
            If StringLib.EmptyToZeroD(lblZeiRate2.Content) = 0.08D Then
                lblZeiRate2Kin.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate2Kin.Content) + kin8)
                lblZeiRate2Zei.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate2Zei.Content) + kin8)
            ElseIf StringLib.EmptyToZeroD(lblZeiRate2.Content) = 0.1D Then
                lblZeiRate2Kin.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate2Kin.Content) + kin10)
                lblZeiRate2Zei.Content = Trim(StringLib.EmptyToZeroD(lblZeiRate2Zei.Content) + kin10)
            End If
        End If

        ' Records the normal rate that was in force for this calculation.
        lblPrevCalcZeiRate.Content = Trim(_zeiInfo.NormalRate)

    End Sub

    ''' <summary>
    ''' 注文内容（CHUMON_T）情報更新
    ''' </summary>
    Private Sub UpdateChumonT(ByVal id As Integer)
        Dim sql As New StringBuilder


        ' The existing CHUMON_T row for the order is deleted before the insert, so each order
        ' keeps a single row of rate totals.
        sql.Append("DELETE FROM [CHUMON_T]")
        sql.AppendFormat(" WHERE [ID] = {0}", id)

        _db.Execute(sql.ToString)

        sql.Length = 0
        sql.Append("INSERT INTO [CHUMON_T](")
        sql.Append(" [ID]")
        sql.Append(",[ZEIRATE1]")
        sql.Append(",[ZEIRATE1KIN]")
        sql.Append(",[ZEIRATE1ZEI]")
        sql.Append(",[ZEIRATE2]")
        sql.Append(",[ZEIRATE2KIN]")
        sql.Append(",[ZEIRATE2ZEI]")
        sql.Append(",[ZEIRATE3]")
        sql.Append(",[ZEIRATE3KIN]")
        sql.Append(",[ZEIRATE3ZEI]")
        sql.Append(")VALUES(")
        ' The integer ID is appended directly without quoting.
        sql.Append(id)
        ' Rates are read back from the labels CalcChumonT filled and stored as percents, while
        ' totals and taxes are stored as shown; empty labels are stored as 0.
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate1.Content.ToString) * 100)    '=0.08->8
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate1Kin.Content.ToString))
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate1Zei.Content.ToString))
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate2.Content.ToString) * 100)    '=0.08->8
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate2Kin.Content.ToString))
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate2Zei.Content.ToString))
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate3.Content.ToString) * 100)    '=0.08->8
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate3Kin.Content.ToString))
        sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(lblZeiRate3Zei.Content.ToString))
        sql.Append(")")

        _db.Execute(sql.ToString)

    End Sub


End Class
