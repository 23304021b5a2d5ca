' Loads one order into the order-detail window. It reads the order header and its destinations
' from CHUMON joined with CHUMON_Z, fills the header controls and one destination entry per row,
' then reads CHUMON_D lines into detailData and rebuilds data.Details from that table. The order
' matters: the destinations must be filled before the detail loop looks up each line's destination
' name, and SetTaxRate runs before the point and coupon amounts are split. The isDisplaying flag
' is held for the whole load, and isDirtyData is set at the end depending on whether the order was
' never registered.
Imports Tortevex.Tsuhan.Common.StringLib
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Data.Database
Imports Tortevex.Tsuhan.Siwake
Imports System.Data

Partial Public Class OrderDetail
    Inherits Window

    ''' <summary>
    ''' Shows the order whose ID is id, or leaves the cleared screen if no CHUMON row matches.
    ''' Errors are shown in a message box, not rethrown, and the cursor is restored in every case.
    ''' </summary>
    Friend Sub Display(id As Integer)
        ' Keeps the caller's cursor so Finally can restore it after the wait cursor.
        Dim prevCursor As Cursor = Me.Cursor
        ' Becomes True only when the loaded order has no registration timestamp, and drives
        ' isDirtyData after the Try block.
        Dim createNewOrder = False
        Try
            Me.Cursor = Cursors.Wait

            ' Raised for the whole load and lowered in Finally, so it is reset on the early return
            ' and on errors too.
            isDisplaying = True

            ' 元データクリア
            ClearScreen()

            ' 使用中チェック
            Call CheckChumonLock(id)

            '********************************************************************************
            '** 注文データ取得
            '********************************************************************************
            Dim ns As System.Xml.Linq.XNamespace = ""
            ' The query is built from XElement text nodes; Value concatenates them, so the integer
            ' id added below becomes part of the SQL text.
            Dim sqlx As New System.Xml.Linq.XElement(ns + "SQL")
            sqlx.Add("
									SELECT
										[CHUMON].*
										,[SOUF_NO]
										,[SOUF_COMPANY]
										,[SOUF_DIVISION]
										,[SOUF_SIMEI]
										,[SOUF_YUBIN]
										,[SOUF_JUSYO]
										,[SOUF_TEL]
										,[SOUF_NOSHI]
										,[SOUF_NOSHITEXT]
										,[SOUF_HDELIDATE]
										,[SOUF_HDELITIME]
										,[SOUF_DELIDATE]
										,[SOUF_DELITIME]
										,[SOUF_TRANSFER]
										,[SOUF_TRANSFERNO]
										,[SOUF_TRANSFERKBN]
									FROM [CHUMON]
										LEFT OUTER JOIN [CHUMON_Z]
											ON [CHUMON_Z].[ID] = [CHUMON].[ID]
									WHERE [CHUMON].[ID] = ")
            ' id is an Integer, so only digits and a sign can enter the SQL here.
            sqlx.Add(id)
            sqlx.Add("
									ORDER BY
										[SOUF_NO]
								")
            ' Tabs from the indented literal are turned into spaces before the query is sent.
            Dim sql As String = sqlx.Value.Replace(vbTab, " ")
            ' The left join yields one row per destination (SOUF_NO), or a single row with null
            ' destination columns when CHUMON_Z has none; header columns repeat on every row.
            Dim orderDt As DataTable = _db.Read(sql)
            Using orderDt
                '---------------------------------------------------------------------------------
                ' 存在チェック
                '---------------------------------------------------------------------------------
                If orderDt.Rows.Count = 0 Then
                    ' Returning inside Try still runs Finally, but it skips the isDirtyData
                    ' assignment after the block, so that flag keeps its previous value.
                    Return
                End If

                '---------------------------------------------------------------------------------
                ' 注文テーブル
                '---------------------------------------------------------------------------------
                Dim row As DataRow = orderDt.Rows(0)
                ' Header fields all come from the first row, because the header columns are the
                ' same on every joined row.
                txtID.Text = NullToEmpty(row("ID").ToString())
                lblCustNo.Content = EmptyToZeroI(row("顧客NO").ToString()).ToString()
                cboSource.Text = NullToEmpty(row("受注方法").ToString())
                txtUkeno.Text = NullToEmpty(row("電子決済受付No").ToString())
                ' An empty status word hides the label entirely rather than showing a blank one.
                lblStatus.Content = MakeStatusWord(row)
                If String.IsNullOrEmpty(DirectCast(lblStatus.Content, String)) Then
                    lblStatus.Visibility = Visibility.Hidden
                Else
                    lblStatus.Visibility = Visibility.Visible
                End If
                cboShop_id.Text = NullToEmpty(row("ショップID").ToString())
                txtCompany.Text = NullToEmpty(row("会社名").ToString())
                txtDivision.Text = NullToEmpty(row("所属").ToString())
                txtSimei.Text = NullToEmpty(row("氏名").ToString())

                ' This column is read only when the result actually contains it; the other column
                ' reads assume their columns exist.
                If row.Table.Columns.Contains("担当者コード") Then
                    lblTanCd.Content = NullToEmpty(row("担当者コード").ToString())
                End If
                txtKana.Text = NullToEmpty(row("氏名カナ").ToString())
                txtYubin.Text = NullToEmpty(row("郵便番号").ToString())
                txtJusyo.Text = NullToEmpty(row("住所").ToString())
                txtTel.Text = NullToEmpty(row("電話番号").ToString())
                txtEmail.Text = NullToEmpty(row("メールアドレス").ToString())
                ' Any nonzero value checks the box: 0 leaves it unchecked, 1 or 2 checks it.
                chkPermDM.IsChecked = (If(EmptyToZeroI(row("DM送信許可").ToString()) = 0, 0, 1) <> 0)
                chkMobile.IsChecked = (If(EmptyToZeroI(row("携帯フラグ").ToString()) = 0, 0, 1) <> 0)
                ' Stores the loaded phone and email in _prevInfo after the text boxes are filled,
                ' so both hold the same values at load time.
                _prevInfo.Tel = txtTel.Text
                _prevInfo.EMail = txtEmail.Text
                txtSCompany.Text = NullToEmpty(row("請求先会社名").ToString())
                txtSDivision.Text = NullToEmpty(row("請求先所属").ToString())
                txtSSimei.Text = NullToEmpty(row("請求先氏名").ToString())
                txtSKana.Text = NullToEmpty(row("請求先氏名カナ").ToString())
                txtSYubin.Text = NullToEmpty(row("請求先郵便番号").ToString())
                txtSJusyo.Text = NullToEmpty(row("請求先住所").ToString())
                txtSTel.Text = NullToEmpty(row("請求先電話番号").ToString())
                ' dt is shared by all six date fields; each TryParse overwrites it, and a failed
                ' parse clears that picker's text instead.
                Dim dt As DateTime
                If DateTime.TryParse(row("受注日").ToString(), dt) Then
                    txtOrd_date.SelectedDate = dt.Date
                Else
                    txtOrd_date.Text = String.Empty
                End If
                If DateTime.TryParse(row("出荷予定日").ToString(), dt) Then
                    txtPlan_date.SelectedDate = dt.Date
                Else
                    txtPlan_date.Text = String.Empty
                End If
                If DateTime.TryParse(row("出荷日").ToString(), dt) Then
                    txtSyu_date.SelectedDate = dt.Date
                Else
                    txtSyu_date.Text = String.Empty
                End If
                If DateTime.TryParse(row("請求日").ToString(), dt) Then
                    txtSei_date.SelectedDate = dt.Date
                Else
                    txtSei_date.Text = String.Empty
                End If
                If DateTime.TryParse(row("入金日").ToString(), dt) Then
                    txtNyu_date.SelectedDate = dt.Date
                Else
                    txtNyu_date.Text = String.Empty
                End If
                If DateTime.TryParse(row("キャンセル日").ToString(), dt) Then
                    txtCan_date.SelectedDate = dt.Date
                Else
                    txtCan_date.Text = String.Empty
                End If
                ' Runs before the amounts because _zeiInfo.IsExistReduced is read below to decide
                ' where a combined point or coupon amount goes.
                Call SetTaxRate()
                ' Amounts are shown with thousands separators and no decimals, e.g. 12345 becomes
                ' "12,345".
                txtGok_gaku.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("商品代金").ToString()))
                txtTax.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("消費税").ToString()))
                txtShipping.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("送料").ToString()))
                txtHandling.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("決済手数料").ToString()))
                ' Point and coupon usage is shown without its sign, because Math.Abs is applied to
                ' the stored value.
                txtUsePoint.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("ポイント利用８％").ToString())))
                txtUsePoint10.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("ポイント利用１０％").ToString())))
                ' Only when both rate-specific columns are zero is the single ポイント利用 column used:
                ' e.g. 0, 0 and -500 puts "500" in the 10% box if a reduced rate exists, otherwise
                ' in the 8% box.
                If EmptyToZeroD(row("ポイント利用８％").ToString()) = 0 AndAlso
                   EmptyToZeroD(row("ポイント利用１０％").ToString()) = 0 Then
                    If _zeiInfo.IsExistReduced Then
                        txtUsePoint10.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("ポイント利用").ToString())))
                    Else
                        txtUsePoint.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("ポイント利用").ToString())))
                    End If
                End If
                txtUseCoupon.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("クーポン利用８％").ToString())))
                txtUseCoupon10.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("クーポン利用１０％").ToString())))
                ' Same fallback as for points: the combined クーポン利用 value fills one box only when
                ' both rate-specific columns are zero.
                If EmptyToZeroD(row("クーポン利用８％").ToString()) = 0 AndAlso
                   EmptyToZeroD(row("クーポン利用１０％").ToString()) = 0 Then
                    If _zeiInfo.IsExistReduced Then
                        txtUseCoupon10.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("クーポン利用").ToString())))
                    Else
                        txtUseCoupon.Text = String.Format("{0:#,##0}", Math.Abs(EmptyToZeroD(row("クーポン利用").ToString())))
                    End If

                End If
                txtSeiGaku.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("請求額").ToString()))
                ' Each Tag keeps the formatted text as loaded, so it holds the screen's starting
                ' amounts next to any later edits.
                txtGok_gaku.Tag = txtGok_gaku.Text
                txtTax.Tag = txtTax.Text
                txtShipping.Tag = txtShipping.Text
                txtHandling.Tag = txtHandling.Text
                txtUsePoint.Tag = txtUsePoint.Text
                txtUsePoint10.Tag = txtUsePoint10.Text
                txtUseCoupon.Tag = txtUseCoupon.Text
                txtUseCoupon10.Tag = txtUseCoupon10.Text
                txtSeiGaku.Tag = txtSeiGaku.Text

                txtCustomer_id.Text = NullToEmpty(row("顧客番号").ToString())
                lblLastOrder_date.Content = String.Empty
                ' The last-order date and customer memo are cleared here and may be filled again
                ' by the customer lookup below.
                Call SetCustMemo(String.Empty)

                txtNyu_gaku.Text = String.Format("{0:#,##0}", EmptyToZeroD(row("入金額").ToString()))
                Dim dat As String = NullToEmpty(row("支払方法").ToString())
                ' A blank payment method is copied as is; otherwise CheckPaymentAlias maps it
                ' using the shop ID set above.
                If Not String.IsNullOrWhiteSpace(dat) Then
                    cboPayment.Text = CheckPaymentAlias(cboShop_id.Text, dat)
                Else
                    cboPayment.Text = dat
                End If

                txtIken.Text = NullToEmpty(row("意見").ToString())
                txtReplyOrder.Text = NullToEmpty(row("返信（注文）").ToString())
                txtReplySyuka.Text = NullToEmpty(row("返信（出荷）").ToString())
                txtReplyNyukin.Text = NullToEmpty(row("返信（入金）").ToString())
                txtReplyTokusoku.Text = NullToEmpty(row("督促").ToString())
                txtReplyMemo1.Text = NullToEmpty(row("メモ").ToString())
                txtReplyMemo2.Text = NullToEmpty(row("メモ2").ToString())
                txtReplyMemo3.Text = NullToEmpty(row("メモ3").ToString())
                ' Each mail button's state comes from its own send-flag column, converted with
                ' EmptyToZeroI.
                Call ChangeMailStatus(btnStatus1, EmptyToZeroI(row("注文受付送信").ToString()))
                Call ChangeMailStatus(btnStatus2, EmptyToZeroI(row("出荷案内送信").ToString()))
                Call ChangeMailStatus(btnStatus3, EmptyToZeroI(row("入金確認送信").ToString()))
                Call ChangeMailStatus(btnStatus4, EmptyToZeroI(row("督促送信").ToString()))
                Call ChangeMailStatus(btnStatus5, EmptyToZeroI(row("フォローメール送信").ToString()))
                Call ChangeMailStatus(btnStatus6, EmptyToZeroI(row("メール送信予備1").ToString()))
                Call ChangeMailStatus(btnStatus7, EmptyToZeroI(row("メール送信予備2").ToString()))

                ' A customer number of zero means the customer is looked up by phone alone;
                ' otherwise by number, with the phone passed as well.
                If EmptyToZeroI(row("顧客NO").ToString()) = 0 Then
                    GetCustInfo(txtTel.Text)
                Else
                    GetCustInfoFromCustNo(EmptyToZeroI(row("顧客NO").ToString()), txtTel.Text)
                End If

                ' An empty registration timestamp marks an order that has not been registered yet,
                ' and triggers the defaults below.
                If String.IsNullOrEmpty(row("登録日時").ToString()) Then
                    ' 新規注文の場合
                    If Not String.IsNullOrEmpty(txtUkeno.Text) Then
                        GetMailAddress(txtUkeno.Text) '楽天メールアドレス取得
                    End If
                    ' The order-received mail is set to state 1 only when an email address exists
                    ' and the button still shows "未".
                    If Not String.IsNullOrEmpty(txtEmail.Text) AndAlso
                        String.Compare(btnStatus1.Content, "未") = 0 Then
                        ChangeMailStatus(btnStatus1, 1)  '注文時メール
                    End If
                    createNewOrder = True
                End If

                ' i counts destinations from 1, and the same number indexes _soufuInfo and the
                ' _prevInfo.ZTel keys.
                Dim i As Integer = 0
                Dim zsd As SoufuInfo = Nothing
                ' This loop reuses the outer row variable, so after it row refers to the last
                ' joined row, not the first.
                For Each row In orderDt.Rows
                    i += 1
                    ' The first destination uses the existing tab; each further row adds one tab
                    ' before its entry is filled.
                    If 1 < i Then
                        ' タブ追加
                        AddSoufuTab()
                    End If

                    zsd = _soufuInfo(i)
                    zsd.Company = NullToEmpty(row("SOUF_COMPANY").ToString())
                    zsd.Division = NullToEmpty(row("SOUF_DIVISION").ToString())
                    zsd.Simei = NullToEmpty(row("SOUF_SIMEI").ToString())
                    zsd.Yubin = NullToEmpty(row("SOUF_YUBIN").ToString())
                    zsd.Jusyo = NullToEmpty(row("SOUF_JUSYO").ToString())
                    zsd.Tel = NullToEmpty(row("SOUF_TEL").ToString())
                    zsd.Noshi = NullToEmpty(row("SOUF_NOSHI").ToString())
                    zsd.NoshiText = NullToEmpty(row("SOUF_NOSHITEXT").ToString())
                    zsd.HDeliveryDate = NullToEmpty(row("SOUF_HDELIDATE").ToString())
                    zsd.HDeliveryTime = NullToEmpty(row("SOUF_HDELITIME").ToString())
                    zsd.DeliveryDate = NullToEmpty(row("SOUF_DELIDATE").ToString())
                    zsd.DeliveryTime = NullToEmpty(row("SOUF_DELITIME").ToString())
                    zsd.Transfer = NullToEmpty(row("SOUF_TRANSFER").ToString())
                    zsd.TransferKbn = NullToEmpty(row("SOUF_TRANSFERKBN").ToString())
                    zsd.OkuriNo = NullToEmpty(row("SOUF_TRANSFERNO").ToString())
                    ' When the first destination has no name, it takes the orderer's company,
                    ' division, name, postcode, address and phone.
                    If i = 1 AndAlso String.IsNullOrWhiteSpace(zsd.Simei) Then
                        zsd.Company = txtCompany.Text
                        zsd.Division = txtDivision.Text
                        zsd.Simei = txtSimei.Text
                        zsd.Yubin = txtYubin.Text
                        zsd.Jusyo = txtJusyo.Text
                        zsd.Tel = txtTel.Text
                    End If
                    ' For unregistered orders only, an empty carrier defaults to the first item in
                    ' cboTransfer, if the list has any items.
                    If String.IsNullOrEmpty(zsd.Transfer) AndAlso
                        String.IsNullOrEmpty(row("登録日時").ToString()) AndAlso
                        0 < cboTransfer.Items.Count Then
                        zsd.Transfer = DirectCast(DirectCast(cboTransfer.Items(0), ComboBoxItem).Content, String)
                    End If

                    ' Records each destination's phone as loaded, keyed by destination number.
                    _prevInfo.ZTel.Add(i, zsd.Tel)

                Next

            End Using

            '********************************************************************************
            '** 注文明細データ取得
            '********************************************************************************
            sqlx = New System.Xml.Linq.XElement(ns + "SQL")
            sqlx.Add("
					SELECT
						*
					FROM [CHUMON_D]
					WHERE [ID] = ")
            sqlx.Add(id)
            sqlx.Add("
					ORDER BY
						[ITEM_NO]
				  ")
            ' Unlike the header query, this text is also trimmed before tabs are replaced.
            sql = sqlx.Value.Trim.Replace(vbTab, " ")
            Dim detailDt As DataTable = _db.Read(sql)
            Using detailDt
                ' The grid is bound to data, whose Details collection is rebuilt after detailData
                ' is filled.
                grdDetail.DataContext = data

                '---------------------------------------------------------------------------------
                ' 注文明細テーブル
                '---------------------------------------------------------------------------------
                Dim r As DataRow = Nothing
                ' taxKbn and genka are declared outside the loop and receive values from
                ' GetTaxKbnGenka.
                Dim taxKbn = 0
                Dim genka As Decimal
                For Each row As DataRow In detailDt.Rows
                    r = detailData.NewRow()
                    r("送付先") = NullToEmpty(row("ITEM_DESTNO").ToString())
                    r("商品ID") = NullToEmpty(row("ITEM_ID").ToString())
                    r("商品名") = NullToEmpty(row("ITEM_MEI").ToString())
                    r("カラー") = NullToEmpty(row("ITEM_COLOR").ToString())
                    r("サイズ") = NullToEmpty(row("ITEM_SIZE").ToString())
                    r("原価") = EmptyToZeroD(row("ITEM_GENKA").ToString()) ' 原価
                    r("単価") = EmptyToZeroD(row("ITEM_TANKA").ToString()) ' 単価
                    r("数量") = EmptyToZeroD(row("ITEM_QTY").ToString())
                    ' A nonzero stored price is used as is; otherwise the amount is unit price
                    ' times quantity, e.g. 1200 × 3 = 3600.
                    If EmptyToZeroD(row("ITEM_PRICE").ToString()) <> 0 Then
                        r("金額") = EmptyToZeroD(row("ITEM_PRICE").ToString())
                    Else
                        r("金額") = EmptyToZeroD(row("ITEM_TANKA").ToString()) * EmptyToZeroD(row("ITEM_QTY").ToString())
                    End If

                    ' ITEM_TAX 0 means the tax class is looked up from the item; 1 means
                    ' tax-exclusive, and any other value means tax-inclusive.
                    Select Case EmptyToZeroI(row("ITEM_TAX").ToString())
                        Case 0
                            GetTaxKbnGenka(NullToEmpty(row("ITEM_ID").ToString()), taxKbn, genka)
                            If taxKbn = 1 Then
                                r("税区分") = ZEIKBN_EXCLUDE
                            Else
                                r("税区分") = ZEIKBN_INCLUDE
                            End If

                            ' For lines looked up by item, the cost from GetTaxKbnGenka replaces
                            ' the stored ITEM_GENKA.
                            r("原価") = genka   ' 原価
                        Case 1
                            r("税区分") = ZEIKBN_EXCLUDE
                        Case Else
                            r("税区分") = ZEIKBN_INCLUDE
                    End Select
                    r("出荷区分") = EmptyToZeroI(row("ITEM_SYUKKA").ToString()) '出荷区分
                    r("出荷日") = NullToEmpty(row("ITEM_SYUDATE").ToString()) '出荷日
                    r("メモ") = NullToEmpty(row("ITEM_MEMO").ToString())
                    ' A destination number that _soufuInfo cannot resolve throws, and that line
                    ' then gets an empty destination name instead of failing the load.
                    Try
                        r("送付先名") = _soufuInfo(EmptyToZeroI(row("ITEM_DESTNO").ToString())).Simei
                    Catch
                        r("送付先名") = String.Empty
                    End Try
                    r("レコードNo") = NullToEmpty(row("ITEM_RECNO").ToString())
                    ' A stored reduced-rate class is kept; a null one is replaced by the item's
                    ' default.
                    If Not row.IsNull("REDUCEDKBN") Then
                        r("軽減区分") = NullToEmpty(row("REDUCEDKBN").ToString()) '軽減区分
                    Else
                        r("軽減区分") = GetDefaultReducedKbn(NullToEmpty(row("ITEM_ID").ToString()))
                    End If
                    r("税率") = NullToEmpty(row("TAXRATE").ToString()) ' 消費税率

                    detailData.Rows.Add(r)
                Next

                ' バインドデータ作成
                Dim d As Detail = Nothing
                ' Details is cleared before it is refilled from every row of detailData.
                data.Details.Clear()

                For Each row As DataRow In detailData.Rows
                    d = New Detail()
                    d.SoufuNo = EmptyToZeroI(row("送付先").ToString())
                    d.ItemId = NullToEmpty(row("商品ID").ToString())
                    d.ItemMei = NullToEmpty(row("商品名").ToString())
                    d.Color = NullToEmpty(row("カラー").ToString())
                    d.Size = NullToEmpty(row("サイズ").ToString())
                    d.Genka = EmptyToZeroD(row("原価").ToString())
                    d.Tanka = EmptyToZeroD(row("単価").ToString())
                    d.Suryo = EmptyToZeroD(row("数量").ToString())
                    d.Kingaku = EmptyToZeroD(row("金額").ToString())
                    d.ZeiKbn = NullToEmpty(row("税区分").ToString())
                    d.SyuKbn = EmptyToZeroS(row("出荷区分").ToString())
                    ' An empty ship date becomes Nothing; a nonempty string that cannot be parsed
                    ' throws and ends the load in the outer Catch.
                    If Not String.IsNullOrEmpty(row("出荷日").ToString()) Then
                        d.SyuYmd = DateTime.Parse(row("出荷日").ToString())
                    Else
                        d.SyuYmd = Nothing
                    End If
                    d.Memo = NullToEmpty(row("メモ").ToString())
                    d.ZSimei = NullToEmpty(row("送付先名").ToString())
                    ' SvItemId starts equal to ItemId, so the two match for every loaded line.
                    d.SvItemId = d.ItemId
                    d.RecNo = NullToEmpty(row("レコードNo").ToString())
                    d.ReducedKbn = NullToEmpty(row("軽減区分").ToString())
                    d.TaxRate = NullToEmpty(row("税率").ToString())
                    data.Details.Add(d)
                Next
            End Using
            ' Passes the order ID back from the text box, so an empty ID becomes 0 through
            ' EmptyToZeroI.
            DisplayChumonT(EmptyToZeroI(txtID.Text))


            ' With at most two _soufuInfo entries, tab 1 is shown and the grid is editable; with
            ' more, tab 0 is shown and the grid is read-only.
            If _soufuInfo.Count() <= 2 Then
                tabSoufu.SelectedIndex = 1
                ' prevSoufuTabIndex is kept equal to the tab just selected.
                prevSoufuTabIndex = tabSoufu.SelectedIndex
                Call DisplaySoufuDetail(1)
                grdDetail.IsReadOnly = False
            Else
                tabSoufu.SelectedIndex = 0
                prevSoufuTabIndex = tabSoufu.SelectedIndex
                Call DisplaySoufuDetail(0)
                grdDetail.IsReadOnly = True
            End If

        Catch ex As Exception
            ' Any failure during the load, including SQL or parse errors, is shown to the user and
            ' not rethrown.
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' Always runs, so the flag and cursor are restored after success, the early return or
            ' an error.
            isDisplaying = False
            Me.Cursor = prevCursor
        End Try

        ' A new order stays marked as changed, so the defaults filled in while loading count as
        ' unsaved; a loaded existing order starts clean.
        If Not createNewOrder Then
            isDirtyData = False
        Else
            isDirtyData = True
        End If

    End Sub

End Class
