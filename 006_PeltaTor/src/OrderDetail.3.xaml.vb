' Part of the OrderDetail window: it reacts to edits in the detail grid, to shop selection, to
' focus leaving input controls and to date changes. It also keeps combo boxes, amount fields and
' the ZeiKbn/ReducedKbn settings in step with those changes. Choosing a shop loads _shop from _db
' first, and the layout, payment, delivery-time and option-label setup read it afterwards. Date
' changes refresh _zeiInfo through SetTaxRate and may reset ReducedKbn defaults and recalculate.
' Amount text boxes keep their last accepted value in Tag, and the focus-loss handler compares
' against it to decide whether totals must be recomputed.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Windows.Controls
Imports System.Windows
Imports System.Windows.Input

Partial Public Class OrderDetail
    Inherits Window

#Region "明細入力グリッドハンドラ"
    ''' <summary>
    ''' Runs when a grid cell edit ends. SvItemId holds the ItemId seen at the previous edit, so a
    ''' changed product code can be told apart from an edit to any other cell in the same row.
    ''' </summary>
    Private Sub grdDetail_CellEditEnding(sender As Object, e As DataGridCellEditEndingEventArgs) Handles grdDetail.CellEditEnding
        If e.Row.Item Is Nothing Then Return
        Dim dataItem As Detail = CType(e.Row.Item, Detail)

        ' Only a new, non-empty ItemId triggers a lookup. If the lookup returns no ItemId, the row
        ' is left unchanged.
        If Not String.IsNullOrEmpty(dataItem.ItemId) AndAlso
            String.Compare(dataItem.SvItemId, dataItem.ItemId) <> 0 Then
            ' The lookup uses the shop code typed or shown in cboShop_id, so a row edited before a
            ' shop is chosen searches with that text as it stands.
            Dim itemData As New Item(_db, cboShop_id.Text, dataItem.ItemId)
            If Not String.IsNullOrEmpty(itemData.ItemId) Then
                dataItem.ItemMei = itemData.ItemName
                dataItem.Color = String.Empty
                dataItem.Size = String.Empty
                dataItem.Genka = itemData.Genka
                dataItem.Tanka = itemData.Price
                ' Choosing a product resets the row to one unit at the item's Price, and Color and
                ' Size are cleared. A row for product A with quantity 3 becomes quantity 1 when
                ' the code is changed to product B.
                dataItem.Suryo = 1
                ' Only TaxDivKind.Excluded maps to ZEIKBN_EXCLUDE. Every other TaxDiv value,
                ' including ones added later, falls back to ZEIKBN_INCLUDE.
                Select Case itemData.TaxDiv
                    Case Item.TaxDivKind.Excluded
                        dataItem.ZeiKbn = ZEIKBN_EXCLUDE
                    Case Else
                        dataItem.ZeiKbn = ZEIKBN_INCLUDE
                End Select
                dataItem.ReducedKbn = GetDefaultReducedKbn(itemData.ReducedKbn).ToString()
                ' The shared NotifyCalc and NotifyDirty instances tell the rest of the window to
                ' recalculate totals and to mark the order as changed.
                NotifyCalc.GetInstance.Calc()
                NotifyDirty.GetInstance.Dirty()
            End If
        End If
        ' Clearing a product code that was set before sets quantity to 0, so the row no longer
        ' adds to the totals while it stays in the grid.
        If Not String.IsNullOrEmpty(dataItem.SvItemId) AndAlso String.IsNullOrEmpty(dataItem.ItemId) Then
            dataItem.Suryo = 0
            NotifyCalc.GetInstance.Calc()
            NotifyDirty.GetInstance.Dirty()
        End If
        ' Updated even when the lookup found nothing, so retyping the same unknown code does not
        ' trigger a second lookup.
        dataItem.SvItemId = dataItem.ItemId
        '軽減税率チェック
        If String.Compare(CStr(e.Column.Header), "軽減区分") = 0 AndAlso
            e.EditAction = DataGridEditAction.Commit Then
            ' Runs only when the edit of the 軽減区分 column is committed. The new choice is read from
            ' the editing ComboBox, because the bound row has not received it yet.
            Try
                Dim combo As ComboBox = CType(e.EditingElement, ComboBox)
                Dim reduced As Int32 = StringLib.EmptyToZeroI(combo.SelectedValue.ToString)
                ' reduced keeps its original value after the combo is reset to 0 here, so the
                ' following Select Case still takes the 0/1 branch.
                If reduced = 1 And (_zeiInfo.IsExistReduced = False) Then
                    MessageBoxEx.Show(Me, "軽減税率は選択できません。", Title,
                                      MessageBoxButton.OK, MessageBoxImage.Exclamation)
                    combo.SelectedValue = 0.ToString()
                End If
                ' Values 0 and 1 are checked against IsExistOldRate, and 2 against IsExistNewRate.
                ' Answering Yes rewrites the rows through ChangeReducedKbn. Any other answer, with
                ' No as the default, flips only this combo to the opposite group.
                Select Case reduced
                    Case 0, 1
                        '新旧税率混じりチェック
                        If IsExistOldRate() Then
                            If MessageBoxEx.Show(Me, "新旧税率が混在しています。新税率に一括変更しますか？", Title,
                                      MessageBoxButton.YesNo, MessageBoxImage.Question,
                                      MessageBoxResult.No) <> MessageBoxResult.Yes Then
                                combo.SelectedValue = 2.ToString()
                            Else
                                ChangeReducedKbn(0)
                            End If
                        End If
                    Case 2
                        '新旧税率混じりチェック
                        If IsExistNewRate() Then
                            If MessageBoxEx.Show(Me, "新旧税率が混在しています。旧税率に一括変更しますか？", Title,
                                      MessageBoxButton.YesNo, MessageBoxImage.Question,
                                      MessageBoxResult.No) <> MessageBoxResult.Yes Then
                                combo.SelectedValue = 0.ToString()
                            Else
                                ChangeReducedKbn(2)
                            End If
                        End If
                End Select

            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets the defaults for a row the user adds: it belongs to the currently selected tab of
    ''' tabSoufu, its amounts and SyuKbn start at zero, and ZSimei is copied from txtZSimei.
    ''' ReducedKbn comes from GetDefaultReducedKbn with -1 instead of an item's value.
    ''' </summary>
    Private Sub grdDetail_InitializingNewItem(sender As Object, e As InitializingNewItemEventArgs) Handles grdDetail.InitializingNewItem
        Dim data As Detail = CType(e.NewItem, Detail)
        data.SoufuNo = Me.tabSoufu.SelectedIndex
        data.Genka = 0
        data.Tanka = 0
        data.Suryo = 0
        data.ZeiKbn = ZEIKBN_INCLUDE
        data.SyuKbn = 0
        data.ZSimei = Me.txtZSimei.Text
        data.ReducedKbn = GetDefaultReducedKbn(-1).ToString()
    End Sub
#End Region

    ''' <summary>
    ''' Lists every SHOP_ID as a ComboBoxItem in ascending order. Trim drops the trailing newline
    ''' and tabs left by the string building.
    ''' </summary>
    Private Sub SetShopCombo()
        Dim sql As String = "" &
            "SELECT" & vbNewLine &
            "	[SHOP_ID]" & vbNewLine &
            "FROM [SHOP]" & vbNewLine &
            "ORDER BY" & vbNewLine &
            "	[SHOP_ID]" & vbNewLine &
            "		"
        sql = sql.Trim()
        cboShop_id.Items.Clear()
        Dim comboItem As ComboBoxItem = Nothing
        Using dt As DataTable = _db.Read(sql)
            For Each rowData As DataRow In dt.Rows
                comboItem = New ComboBoxItem
                comboItem.Content = StringLib.NullToEmpty(rowData("SHOP_ID").ToString())
                cboShop_id.Items.Add(comboItem)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Replaces _shop with a fresh Shop loaded for the selected id. SetKingakuControl,
    ''' SetDeliveryTime and SetTaxRate read this object, so it must run before them.
    ''' </summary>
    Private Sub GetShopInfo()
        If _shop IsNot Nothing Then _shop = Nothing
        _shop = New Shop(_db, GetComboBoxText(cboShop_id))
    End Sub

    ''' <summary>
    ''' A negative index, for example after the items are cleared, skips the reload, so the previous
    ''' _shop and dependent controls stay as they were.
    ''' </summary>
    Private Sub cboShop_id_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboShop_id.SelectionChanged
        If cboShop_id.SelectedIndex < 0 Then Return
        GetShopInfo()
        SetKingakuControl()
        SetPaymentCombo()
        SetDeliveryTime()
        SetMailFlgYobiTitle()
    End Sub

    ''' <summary>
    ''' Fills cboPayment with the METHOD values of the selected shop where OK = 1, ordered by ORD.
    ''' The shop id passes through _db.Escape before it is placed in the SQL text.
    ''' </summary>
    Private Sub SetPaymentCombo()
        Dim sql As String = "" &
            "SELECT" & vbNewLine &
            "	[METHOD]" & vbNewLine &
            "FROM [PAYMENT]" & vbNewLine &
            "WHERE [SHOP_ID] = '" & _db.Escape(GetComboBoxText(cboShop_id)) & "'" & vbNewLine &
            " AND [OK] = 1" & vbNewLine &
            "ORDER BY" & vbNewLine &
            "	[ORD]" & vbNewLine &
            "			"
        sql = sql.Trim()
        cboPayment.Items.Clear()
        Dim comboItem As ComboBoxItem = Nothing
        Using dt As DataTable = _db.Read(sql)
            For Each rowData As DataRow In dt.Rows
                comboItem = New ComboBoxItem
                comboItem.Content = StringLib.NullToEmpty(rowData("METHOD").ToString())
                cboPayment.Items.Add(comboItem)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Unlike payment methods, the TRANSFER list does not depend on the shop: every row with DISP =
    ''' 1 is listed in ORD order.
    ''' </summary>
    Private Sub SetTransferCombo()
        Dim sql As String = "" &
            "SELECT" & vbNewLine &
            "	[NAME]" & vbNewLine &
            "FROM [TRANSFER]" & vbNewLine &
            "WHERE [DISP] = 1" & vbNewLine &
            "ORDER BY" & vbNewLine &
            "	[ORD]" & vbNewLine &
            "			"
        sql = sql.Trim()
        cboTransfer.Items.Clear()
        Dim comboItem As ComboBoxItem = Nothing
        Using dt As DataTable = _db.Read(sql)
            For Each rowData As DataRow In dt.Rows
                comboItem = New ComboBoxItem
                comboItem.Content = StringLib.NullToEmpty(rowData("NAME").ToString())
                cboTransfer.Items.Add(comboItem)
            Next
        End Using

    End Sub

    ''' <summary>
    ''' Delivery_time is one text split on line feeds into one entry per line. Blank or
    ''' whitespace-only lines are skipped, so "AM\n\nPM\n" yields two entries.
    ''' </summary>
    Private Sub SetDeliveryTime()
        Dim deliveryTimes() As String = _shop.Delivery_time.Split(vbLf)
        Dim comboItem As ComboBoxItem = Nothing
        cboDelivery_time.Items.Clear()
        For Each time As String In deliveryTimes
            If Not String.IsNullOrWhiteSpace(time) Then
                comboItem = New ComboBoxItem
                comboItem.Content = time
                cboDelivery_time.Items.Add(comboItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Reorders grid rows 1 to 3 for the shipping, handling and tax fields. A field whose _taxkbn
    ''' is 0 is placed above the tax row, and one whose _taxkbn is non-zero below it. With only
    ''' Shipping_taxkbn non-zero, the order is handling, tax, shipping.
    ''' </summary>
    Private Sub SetKingakuControl()
        If _shop.Shipping_taxkbn <> 0 AndAlso _shop.Handling_taxkbn <> 0 Then
            Me.lblTax.SetValue(Grid.RowProperty, 1)
            Me.txtTax.SetValue(Grid.RowProperty, 1)
            Me.lblShipping.SetValue(Grid.RowProperty, 2)
            Me.txtShipping.SetValue(Grid.RowProperty, 2)
            Me.lblHandling.SetValue(Grid.RowProperty, 3)
            Me.txtHandling.SetValue(Grid.RowProperty, 3)
        ElseIf _shop.Shipping_taxkbn <> 0 Then
            Me.lblHandling.SetValue(Grid.RowProperty, 1)
            Me.txtHandling.SetValue(Grid.RowProperty, 1)
            Me.lblTax.SetValue(Grid.RowProperty, 2)
            Me.txtTax.SetValue(Grid.RowProperty, 2)
            Me.lblShipping.SetValue(Grid.RowProperty, 3)
            Me.txtShipping.SetValue(Grid.RowProperty, 3)
        ElseIf _shop.Handling_taxkbn <> 0 Then
            Me.lblShipping.SetValue(Grid.RowProperty, 1)
            Me.txtShipping.SetValue(Grid.RowProperty, 1)
            Me.lblTax.SetValue(Grid.RowProperty, 2)
            Me.txtTax.SetValue(Grid.RowProperty, 2)
            Me.lblHandling.SetValue(Grid.RowProperty, 3)
            Me.txtHandling.SetValue(Grid.RowProperty, 3)
        Else
            Me.lblShipping.SetValue(Grid.RowProperty, 1)
            Me.txtShipping.SetValue(Grid.RowProperty, 1)
            Me.lblHandling.SetValue(Grid.RowProperty, 2)
            Me.txtHandling.SetValue(Grid.RowProperty, 2)
            Me.lblTax.SetValue(Grid.RowProperty, 3)
            Me.txtTax.SetValue(Grid.RowProperty, 3)
        End If
    End Sub

    ''' <summary>
    ''' Everything starts hidden, so a shop with no OPTION row, or with empty names, shows neither
    ''' label nor button. Each non-empty name shows its label together with btnStatus6 or
    ''' btnStatus7.
    ''' </summary>
    Private Sub SetMailFlgYobiTitle()
        Dim sql As String = "" &
            "SELECT" & vbNewLine &
            "	[MAILFLGOP1_NAME]" & vbNewLine &
            "	,[MAILFLGOP2_NAME]" & vbNewLine &
            "FROM [OPTION]" & vbNewLine &
            "WHERE [SHOP_ID] = '" & _db.Escape(GetComboBoxText(cboShop_id)) & "'" & vbNewLine &
            "			"
        sql = sql.Trim()
        Me.lblMailFlgOp1.Visibility = Visibility.Hidden
        Me.lblMailFlgOp2.Visibility = Visibility.Hidden
        Me.btnStatus6.Visibility = Visibility.Hidden
        Me.btnStatus7.Visibility = Visibility.Hidden

        Using dt As DataTable = _db.Read(sql)
            If 0 < dt.Rows.Count Then
                Dim rowData As DataRow = dt.Rows(0)
                If Not String.IsNullOrEmpty(rowData("MAILFLGOP1_NAME").ToString()) Then
                    Me.lblMailFlgOp1.Content = StringLib.NullToEmpty(rowData("MAILFLGOP1_NAME").ToString())
                    Me.lblMailFlgOp1.Visibility = Visibility.Visible
                    Me.btnStatus6.Visibility = Visibility.Visible
                End If
                If Not String.IsNullOrEmpty(rowData("MAILFLGOP2_NAME").ToString()) Then
                    Me.lblMailFlgOp2.Content = StringLib.NullToEmpty(rowData("MAILFLGOP2_NAME").ToString())
                    Me.lblMailFlgOp2.Visibility = Visibility.Visible
                    Me.btnStatus7.Visibility = Visibility.Visible
                End If
            End If
        End Using
    End Sub

#Region "フォーカス喪失時処理"
    ''' <summary>
    ''' Handles focus leaving any control in the window. Single-line text boxes and combo boxes are
    ''' fully trimmed. Multi-line text boxes only lose trailing blanks, and are left alone when
    ''' focus moves to their own context menu so that opening the menu does not alter the text.
    ''' </summary>
    Private Sub MainWindow_PreviewLostKeyboardFocus(sender As Object, e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles Me.PreviewLostKeyboardFocus
        Dim ctl As Control = CType(e.OldFocus, Control)
        If TypeOf ctl Is TextBox Then
            If CType(ctl, TextBox).AcceptsReturn = False Then
                CType(ctl, TextBox).Text = CType(ctl, TextBox).Text.Trim()
            ElseIf e.NewFocus IsNot Nothing Then
                Dim t As Type = GetType(TextBox).Assembly.GetType("System.Windows.Documents.TextEditorContextMenu+EditorContextMenu")
                If Not e.NewFocus.GetType().Equals(t) Then
                    CType(ctl, TextBox).Text = CType(ctl, TextBox).Text.TrimEnd()
                End If
            Else
                CType(ctl, TextBox).Text = CType(ctl, TextBox).Text.TrimEnd()
            End If
        ElseIf TypeOf ctl Is ComboBox Then
            CType(ctl, ComboBox).Text = CType(ctl, ComboBox).Text.Trim()
        End If

        ' Leaving txtSimei fills an empty order date with the current date and an empty transfer
        ' choice with the first listed item.
        If String.Compare(ctl.Name, txtSimei.Name) = 0 Then
            If String.IsNullOrEmpty(txtOrd_date.Text) Then
                txtOrd_date.SelectedDate = Date.Now
            End If
            Dim val As String = GetComboBoxText(cboTransfer)
            If String.IsNullOrEmpty(val) AndAlso 0 < cboTransfer.Items.Count Then
                cboTransfer.SelectedIndex = 0
            End If
        ElseIf String.Compare(ctl.Name, txtYubin.Name) = 0 OrElse
            String.Compare(ctl.Name, txtSYubin.Name) = 0 Then
            'フォーマットチェック
            If IsValidYubin(CType(ctl, TextBox).Text) = False Then
                ' Setting Handled in this preview event cancels the focus move, so the user stays
                ' in the postal code box. Exit Sub also skips SetTransferDefValue.
                CType(ctl, TextBox).SelectAll()
                e.Handled = True
                Exit Sub
            End If

        ElseIf String.Compare(ctl.Name, txtGok_gaku.Name) = 0 OrElse
            String.Compare(ctl.Name, txtShipping.Name) = 0 OrElse
            String.Compare(ctl.Name, txtHandling.Name) = 0 OrElse
            String.Compare(ctl.Name, txtTax.Name) = 0 OrElse
            String.Compare(ctl.Name, txtUsePoint.Name) = 0 OrElse
            String.Compare(ctl.Name, txtUsePoint10.Name) = 0 OrElse
            String.Compare(ctl.Name, txtUseCoupon.Name) = 0 OrElse
            String.Compare(ctl.Name, txtUseCoupon10.Name) = 0 Then

            ' SetPriceTable_Zero writes "0" into the Text and Tag of empty fields, so the current
            ' field's Tag is saved and restored. Otherwise a field cleared from 500 would compare
            ' "0" to "0" and skip the recalculation. Once the Tag is restored, 0 differs from 500
            ' and the totals are rebuilt.
            Dim txt As TextBox = CType(ctl, TextBox)
            Dim tagValue As Object = txt.Tag
            SetPriceTable_Zero()
            txt.Tag = tagValue
            If StringLib.EmptyToZeroD(txt.Text) <> StringLib.EmptyToZeroD(CStr(txt.Tag)) Then
                ' CalcList may overwrite this field, so the typed value is put back before
                ' CalcSeigaku sums the fields. Tag then takes the accepted text as the new
                ' baseline.
                Dim newVal As String = txt.Text
                MailStatusChange(Me.btnStatus1, MailStatusKind.Send)
                CalcList()
                txt.Text = newVal
                CalcSeigaku()
            End If
            txt.Tag = txt.Text
        ElseIf String.Compare(ctl.Name, txtNyu_gaku.Name) = 0 Then
            SetPriceTable_Zero()
            ' A non-zero amount in txtNyu_gaku with no txtNyu_date fills the date with the current
            ' date.
            If StringLib.EmptyToZeroD(txtNyu_gaku.Text) <> 0 Then
                If String.IsNullOrEmpty(txtNyu_date.Text) Then
                    txtNyu_date.SelectedDate = Date.Now
                End If
            End If
        ElseIf ctl.TemplatedParent IsNot Nothing AndAlso
            TypeOf ctl.TemplatedParent Is Control AndAlso
            String.Compare(CType(ctl.TemplatedParent, Control).Name, txtSyu_date.Name) = 0 Then
        End If
        SetTransferDefValue()
    End Sub

    ''' <summary>
    ''' Empty input counts as valid. Otherwise only the length without hyphens is checked:
    ''' "123-4567" passes with 7 characters, and "123-456" shows a message and fails.
    ''' </summary>
    Private Function IsValidYubin(value As String) As Boolean
        If String.IsNullOrEmpty(value) Then Return True
        If value.Replace("-", String.Empty).Length <> 7 Then
            MessageBoxEx.Show(Me, "郵便番号が誤ってます。", Title)
            Return False
        End If
        Return True
    End Function
#End Region

#Region "コンボボックス入力時カーソル操作抑止"
    Private Sub txtdate_MouseDoubleClick(sender As Object, e As System.Windows.Input.MouseButtonEventArgs) Handles txtOrd_date.MouseDoubleClick, txtPlan_date.MouseDoubleClick, txtSyu_date.MouseDoubleClick, txtSei_date.MouseDoubleClick, txtNyu_date.MouseDoubleClick, txtCan_date.MouseDoubleClick
    End Sub
#End Region


    ''' <summary>
    ''' isDisplaying and isClearScreen make this handler do nothing while the screen is being filled
    ''' or cleared, so loading an order does not change statuses or rows.
    ''' </summary>
    Private Sub txtdate_SelectedDateChanged(sender As Object, e As SelectionChangedEventArgs) Handles txtOrd_date.SelectedDateChanged, txtPlan_date.SelectedDateChanged, txtSyu_date.SelectedDateChanged, txtSei_date.SelectedDateChanged, txtNyu_date.SelectedDateChanged, txtCan_date.SelectedDateChanged
        Dim dt As DatePicker = CType(sender, DatePicker)

        If isDisplaying Then Return
        If isClearScreen Then Return
        If String.Compare(dt.Name, txtSyu_date.Name) = 0 Then
            If Not String.IsNullOrEmpty(txtSyu_date.Text) Then
                MailStatusChange(Me.btnStatus2, MailStatusKind.Send)
                MailStatusChange(Me.btnStatus5, MailStatusKind.Send)
                SetSoufuInfo()
                ' Every detail row whose 出荷区分 is 0 gets 1 and the new 出荷日. Rows already non-zero
                ' keep their own date. The current tab is then redrawn.
                For Each rowData As DataRow In detailData.Rows
                    If StringLib.EmptyToZeroS(rowData("出荷区分").ToString()) = 0 Then
                        rowData("出荷区分") = CShort(1)
                        rowData("出荷日") = txtSyu_date.Text
                    End If
                Next
                DisplaySoufuDetail(Me.tabSoufu.SelectedIndex)
                txtSei_date.Text = txtSyu_date.Text
            End If
        ElseIf String.Compare(dt.Name, txtNyu_date.Name) = 0 Then
            ' The amount in txtSeiGaku is copied into txtNyu_gaku only when txtNyu_gaku is zero or
            ' empty, so an amount entered by hand is not overwritten.
            If Not String.IsNullOrEmpty(txtNyu_date.Text) AndAlso
                StringLib.EmptyToZeroD(txtNyu_gaku.Text) = 0 Then
                MailStatusChange(Me.btnStatus3, MailStatusKind.Send)
                txtNyu_gaku.Text = txtSeiGaku.Text
            End If
        End If
        ' Only these four dates feed SetTaxRate; txtNyu_date and txtCan_date do not. ReducedKbn
        ' defaults are reset and rows recalculated only when NormalRate differs from the rate
        ' shown in lblPrevCalcZeiRate.
        If String.Compare(dt.Name, txtOrd_date.Name) = 0 OrElse
            String.Compare(dt.Name, txtPlan_date.Name) = 0 OrElse
            String.Compare(dt.Name, txtSyu_date.Name) = 0 OrElse
            String.Compare(dt.Name, txtSei_date.Name) = 0 Then
            SetTaxRate()
            '標準税率に変化があったか？
            If StringLib.EmptyToZeroD(lblPrevCalcZeiRate.Content.ToString) <> _zeiInfo.NormalRate Then
                '軽減税率の初期値変更
                SetDefaultReducedKbn()
                CalcList()
            End If
        End If
    End Sub

    ''' <summary>
    ''' When GetTaxKijyunDate yields no date, _zeiInfo and _shop.Tax_rate keep their previous
    ''' values. _shop must already be loaded.
    ''' </summary>
    Private Sub SetTaxRate()
        Dim d As Date? = CommonClass.GetTaxKijyunDate(txtOrd_date.Text, txtPlan_date.Text, txtSyu_date.Text, txtSei_date.Text)
        If Not d.HasValue Then Exit Sub
        _zeiInfo.KijunDate = d.Value
        _zeiInfo.GetData()
        _shop.Tax_rate = _zeiInfo.NormalRate
    End Sub

    ''' <summary>
    ''' Does nothing when txtEmail is empty. Only the Send kind is acted on, and it passes 1 to
    ''' ChangeMailStatus for the given button.
    ''' </summary>
    Private Sub MailStatusChange(ByRef btn As Button, ByVal status As MailStatusKind)
        If Not String.IsNullOrEmpty(txtEmail.Text) Then
            Select Case status
                Case MailStatusKind.Send
                    ChangeMailStatus(btn, 1)
                Case Else

            End Select
        End If
    End Sub
    ''' <summary>
    ''' Fills empty amount boxes with "0". The eight fields compared by the focus handler also get
    ''' Tag "0" so later comparisons have a baseline, while txtSeiGaku and txtNyu_gaku get only the
    ''' text.
    ''' </summary>
    Private Sub SetPriceTable_Zero()

        If String.IsNullOrEmpty(txtGok_gaku.Text) Then txtGok_gaku.Text = "0" : txtGok_gaku.Tag = txtGok_gaku.Text
        If String.IsNullOrEmpty(txtTax.Text) Then txtTax.Text = "0" : txtTax.Tag = txtTax.Text
        If String.IsNullOrEmpty(txtShipping.Text) Then txtShipping.Text = "0" : txtShipping.Tag = txtShipping.Text
        If String.IsNullOrEmpty(txtHandling.Text) Then txtHandling.Text = "0" : txtHandling.Tag = txtHandling.Text
        If String.IsNullOrEmpty(txtUsePoint.Text) Then txtUsePoint.Text = "0" : txtUsePoint.Tag = txtUsePoint.Text
        If String.IsNullOrEmpty(txtUsePoint10.Text) Then txtUsePoint10.Text = "0" : txtUsePoint10.Tag = txtUsePoint10.Text
        If String.IsNullOrEmpty(txtUseCoupon.Text) Then txtUseCoupon.Text = "0" : txtUseCoupon.Tag = txtUseCoupon.Text
        If String.IsNullOrEmpty(txtUseCoupon10.Text) Then txtUseCoupon10.Text = "0" : txtUseCoupon10.Tag = txtUseCoupon10.Text
        If String.IsNullOrEmpty(txtSeiGaku.Text) Then txtSeiGaku.Text = "0"
        If String.IsNullOrEmpty(txtNyu_gaku.Text) Then txtNyu_gaku.Text = "0"
    End Sub

    ''' <summary>
    ''' Adds goods, tax, shipping and handling, then subtracts the four point and coupon fields,
    ''' with empty fields read as zero. For example, 1000 + 100 + 500 + 0 - 200 gives "1,400". The
    ''' format rounds to whole units before CalcChumonT runs.
    ''' </summary>
    Private Sub CalcSeigaku()
        txtSeiGaku.Text = String.Format("{0:#,##0}", StringLib.EmptyToZeroD(txtGok_gaku.Text) +
                                          StringLib.EmptyToZeroD(txtTax.Text) +
                                          StringLib.EmptyToZeroD(txtShipping.Text) +
                                          StringLib.EmptyToZeroD(txtHandling.Text) -
                                          StringLib.EmptyToZeroD(txtUsePoint.Text) -
                                          StringLib.EmptyToZeroD(txtUsePoint10.Text) -
                                          StringLib.EmptyToZeroD(txtUseCoupon.Text) -
                                          StringLib.EmptyToZeroD(txtUseCoupon10.Text))
        CalcChumonT()
    End Sub
End Class
