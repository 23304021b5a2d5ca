' Code-behind for a WPF window that shows one order: it totals the detail lines and computes their
' tax, cleans and checks the input before saving the order in one database transaction, and moves
' between records by ID. Detail amounts come from both the detailData table and the grid. They are
' split into an included bucket and three rated buckets, and each rated bucket is rounded by the
' shop's setting before the total and tax boxes are filled. Saving runs PreUpdate, which strips
' control characters and stops at the first missing required field. Five update calls then run
' between Transaction = True and False, with a rollback on any exception. The navigation buttons
' first offer to save pending changes, read isAutoUpdateError to learn whether that save failed,
' then query CHUMON for a neighbouring ID and call Display.
Imports System.Windows
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Common
Imports System.Text
Imports System.Data
Imports System.Xml.Linq
Imports System.Linq
Imports System.Windows.Controls
Imports System.Windows.Input

Partial Public Class OrderDetail
    Inherits Window

    ''' <summary>
    ''' Detail lines of the order, one DataRow per line; CalcList sums the 金額 column by 税区分 and
    ''' 軽減区分, and PreUpdate requires at least one row and checks 商品名, 税区分, 出荷区分 and 出荷日 on each.
    ''' </summary>
    Dim detailData As DataTable

    ''' <summary>
    ''' List window whose AutoSearch is called at the end of every update click that passed
    ''' PreUpdate, including one that failed inside the transaction.
    ''' </summary>
    Private _listWindow As OrderList

    ''' <summary>
    ''' Database access: Read runs the navigation queries, while the Transaction property and
    ''' RollBack bracket the update calls in btnUpdate_Click.
    ''' </summary>
    Private _db As Database
    ''' <summary>
    ''' Shop settings: Tax_calkbn picks the rounding in TaxRoundUpOff, and Shipping_taxkbn and
    ''' Handling_taxkbn pick which branch of the tax calculation in CalcList runs.
    ''' </summary>
    Private _shop As Shop
    ''' <summary>
    ''' Supplies NormalRate, ReducedRate and OldNormalRate, the three multipliers CalcList applies
    ''' to its rated buckets.
    ''' </summary>
    Private _zeiInfo As ZeiInfo

    ' The markup compiler declares these named elements from OrderDetail.xaml.
#If False Then
    Friend WithEvents txtID As TextBox
    Friend WithEvents cboSource As ComboBox
    Friend WithEvents txtUkeno As TextBox
    Friend WithEvents tabOrder As TabControl
    Friend WithEvents txtCompany As TextBox
    Friend WithEvents txtDivision As TextBox
    Friend WithEvents txtSimei As TextBox
    Friend WithEvents txtKana As TextBox
    Friend WithEvents txtYubin As TextBox
    Friend WithEvents txtTel As TextBox
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents txtSCompany As TextBox
    Friend WithEvents txtSDivision As TextBox
    Friend WithEvents txtSSimei As TextBox
    Friend WithEvents txtSKana As TextBox
    Friend WithEvents txtSYubin As TextBox
    Friend WithEvents txtSJusyo As TextBox
    Friend WithEvents txtSTel As TextBox
    Friend WithEvents txtOrd_date As DatePicker
    Friend WithEvents txtGok_gaku As TextBox
    Friend WithEvents txtTax As TextBox
    Friend WithEvents txtShipping As TextBox
    Friend WithEvents txtHandling As TextBox
#End If

#Region "詳細部計算処理"
    ''' <summary>
    ''' 詳細部計算処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalcList()

        ' Recomputes the order total and tax from the detail lines, then calls CalcSeigaku; while
        ' isDisplaying is True it returns at once, leaving txtGok_gaku and txtTax unchanged.
        If Me.isDisplaying Then
            Exit Sub
        End If

        ' Three rated buckets, one per 軽減区分 value, plus included below; only the rated buckets are
        ' multiplied by a rate, while all four go into the displayed total.
        Dim normal As Decimal = 0   '課税後金額（通常税率）
        Dim reduced As Decimal = 0   '課税後金額（軽減税率）
        Dim norm_old As Decimal = 0   '課税後金額（旧税率）

        Dim included As Decimal = 0   '課税後金額（内税）

        Dim detailItem As Detail = Nothing
        ' Rows whose 送付先 matches the selected tab index are skipped here because that tab's lines
        ' are summed from the grid items in the second loop; every other destination is summed
        ' from the table.
        For Each dr As DataRow In Me.detailData.Rows
            If StringLib.EmptyToZeroI(dr("送付先").ToString()) = tabSoufu.SelectedIndex Then
                Continue For
            End If

            ' Lines whose 税区分 equals ZEIKBN_INCLUDE go into included, which counts toward the
            ' total but is never multiplied by a rate.
            If String.Compare(dr("税区分").ToString(), ZEIKBN_INCLUDE) = 0 Then
                included += StringLib.EmptyToZeroD(dr("金額").ToString())
            Else
                ' There is no Case Else, so a rated line whose 軽減区分 matches none of Normal,
                ' Reduced or Old is left out of both the total and the tax.
                Select Case (StringLib.EmptyToZeroI(dr("軽減区分").ToString()))
                    Case Detail.ReducedKbns.Normal
                        normal += StringLib.EmptyToZeroD(dr("金額").ToString())
                    Case Detail.ReducedKbns.Reduced
                        reduced += StringLib.EmptyToZeroD(dr("金額").ToString())
                    Case Detail.ReducedKbns.Old
                        norm_old += StringLib.EmptyToZeroD(dr("金額").ToString())
                End Select
            End If
        Next

        ' With no tab selected (SelectedIndex -1) the grid is not read at all and only table rows
        ' count.
        If tabSoufu.SelectedIndex >= 0 Then
            For i As Integer = 0 To Me.grdDetail.Items.Count - 1
                ' Items such as the DataGrid's new-item placeholder have the type name
                ' NamedObject; skipping them keeps the CType to Detail below from throwing an
                ' InvalidCastException.
                If String.Compare(TypeName(Me.grdDetail.Items(i)), "NamedObject", True) = 0 Then
                    Continue For
                End If
                detailItem = CType(Me.grdDetail.Items(i), Detail)
                ' Only grid items belonging to the selected tab are added, matching the rows
                ' skipped in the first loop, and they use the same 税区分 and 軽減区分 bucketing.
                If detailItem.SoufuNo = tabSoufu.SelectedIndex Then
                    If String.Compare(detailItem.ZeiKbn, ZEIKBN_INCLUDE) = 0 Then
                        included += detailItem.Kingaku
                    Else
                        Select Case (StringLib.EmptyToZeroI(detailItem.ReducedKbn))
                            Case Detail.ReducedKbns.Normal
                                normal += detailItem.Kingaku
                            Case Detail.ReducedKbns.Reduced
                                reduced += detailItem.Kingaku
                            Case Detail.ReducedKbns.Old
                                norm_old += detailItem.Kingaku
                        End Select
                    End If
                End If
            Next
        End If

        ' 合計金額を表示する
        Me.txtGok_gaku.Text = String.Format("{0:#,##0}", included + normal + reduced + norm_old)

        ' 旧税率の場合、軽減税率と旧税率を分離する
        Dim OldRate As Boolean = False
        ' OldRate decides which bucket shipping and handling are added to in the branches below:
        ' the old-rate bucket when IsExistOldRate returns True, otherwise the normal one.
        If Me.IsExistOldRate() = True Then
            OldRate = True
        End If

        ' 最新の税率をセットする
        SetTaxRate()

        Dim shipping As Decimal = 0
        Dim handling As Decimal = 0
        Dim tax As Decimal = 0

        ' 配送料と代引き手数料のデフォルト値を取得する
        shipping = StringLib.EmptyToZeroD(Me.txtShipping.Text)
        ' A nonzero Shipping_taxkbn keeps shipping out of the rated amounts, and a nonzero
        ' Handling_taxkbn does the same for handling; whichever has a zero flag is added to the
        ' normal or old-rate bucket before multiplying. With both flags nonzero neither is added
        ' and OldRate has no effect. Each bucket is rounded by TaxRoundUpOff on its own before the
        ' three are summed, so the result can differ from rounding the combined product.
        handling = StringLib.EmptyToZeroD(Me.txtHandling.Text)

        ' 消費税を計算する際、波括弧内の処理を行うか否か
        '  処理有り：｛配送料＋代引き手数料＋金額（通常税率）｝×通常税率
        '  処理無し：金額（通常税率）×通常税率


        If (Me._shop.Shipping_taxkbn <> 0) AndAlso (Me._shop.Handling_taxkbn <> 0) Then

            ' 商品代金・送料・代引き手数料共に課税する場合
            tax = Me.TaxRoundUpOff(normal * _zeiInfo.NormalRate) _
                + Me.TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                + Me.TaxRoundUpOff(norm_old * _zeiInfo.OldNormalRate)

        ElseIf Me._shop.Shipping_taxkbn <> 0 Then

            ' 送料のみ課税する場合
            If OldRate = False Then
                ' 旧税率が存在しない場合
                tax = TaxRoundUpOff((normal + handling) * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff(norm_old * _zeiInfo.OldNormalRate)
            Else
                ' 旧税率が存在する場合
                tax = TaxRoundUpOff(normal * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff((norm_old + handling) * _zeiInfo.OldNormalRate)
            End If

        ElseIf Me._shop.Handling_taxkbn <> 0 Then

            ' 代引き手数料のみ課税する場合
            If OldRate = False Then
                ' 旧税率が存在しない場合
                tax = TaxRoundUpOff((normal + shipping) * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff(norm_old * _zeiInfo.OldNormalRate)
            Else
                ' 旧税率が存在する場合
                tax = TaxRoundUpOff(normal * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff((norm_old + shipping) * _zeiInfo.OldNormalRate)
            End If
        Else

            ' 送料・代引き手数料共に課税しない設定の場合
            If OldRate = False Then
                ' 旧税率が存在しない場合
                tax = TaxRoundUpOff((normal + shipping + handling) * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff(norm_old * _zeiInfo.OldNormalRate)
            Else
                ' 旧税率が存在する場合
                tax = TaxRoundUpOff(normal * _zeiInfo.NormalRate) _
                    + TaxRoundUpOff(reduced * _zeiInfo.ReducedRate) _
                    + TaxRoundUpOff((norm_old + shipping + handling) * _zeiInfo.OldNormalRate)
            End If

        End If

        ' Example: normal 10,000, shipping 500, handling 300, both flags 0, no old rate and a
        ' NormalRate of 0.1 give (10,000+500+300)×0.1 = 1,080 for that bucket; the #,##0 format
        ' adds separators and shows any fraction left over when Tax_calkbn is outside 0 to 2 as a
        ' whole number.
        Me.txtTax.Text = String.Format("{0:#,##0}", tax)

        ' 請求金額を計算する
        Me.CalcSeigaku()

    End Sub

    ''' <summary>
    ''' 税額計算処理
    ''' </summary>
    ''' <param name="value"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function TaxRoundUpOff(ByVal value As Decimal) As Decimal

        ' Rounds one rate-multiplied amount by the shop's Tax_calkbn: 0, 1 and 2 call
        ' NumberLib.Round, RoundOff and RoundUp, as the case labels name them. Any other value
        ' falls through the Select, and the amount is returned unrounded.
        Dim tax As Decimal = value

        Select Case (Me._shop.Tax_calkbn)
            Case 0  '四捨五入
                tax = NumberLib.Round(tax)
            Case 1  '切り捨て
                tax = NumberLib.RoundOff(tax)
            Case 2  '切り上げ
                tax = NumberLib.RoundUp(tax)
        End Select

        Return tax
    End Function

#End Region

#Region "コンボボックスの文字数設定"
    ''' <summary>
    ''' Caps the typed length of four editable combo boxes by finding the TextBox named
    ''' PART_EditableTextBox in each template. FindName returns Nothing if the template has not been
    ''' applied yet or lacks that part, and that combo is then left without a limit, so this must
    ''' run after the templates are applied.
    ''' </summary>
    Private Sub SetMaxLengthForCombo()

        'ここでテンプレートからデフォルトのTextBox（一個しかない）を探し出し、それをもとに制限をかけることでコンボボックスを制御する。
        Dim txt As TextBox = Nothing

        '入荷経路の制限を設定
        txt = CType(cboSource.Template.FindName("PART_EditableTextBox", cboSource), TextBox)
        If txt Is Nothing = False Then
            ' Limits are 20 for cboSource, 50 for cboPayment, 12 for cboDelivery_time and 20 for
            ' cboTransfer.
            txt.MaxLength = 20
        End If

        '支払方法の制限を設定
        txt = CType(cboPayment.Template.FindName("PART_EditableTextBox", cboPayment), TextBox)
        If txt Is Nothing = False Then
            txt.MaxLength = 50
        End If

        '配達時間帯の制限を設定
        txt = CType(cboDelivery_time.Template.FindName("PART_EditableTextBox", cboDelivery_time), TextBox)
        If txt Is Nothing = False Then
            txt.MaxLength = 12
        End If

        '異動先の制限を設定
        txt = CType(cboTransfer.Template.FindName("PART_EditableTextBox", cboTransfer), TextBox)
        If txt Is Nothing = False Then
            txt.MaxLength = 20
        End If

    End Sub

#End Region

#Region "文字列の不要文字をを削除"
    ''' <summary>
    ''' ComboBoxのテキストを取得する
    ''' </summary>
    ''' <param name="cbo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetComboBoxText(ByRef cbo As ComboBox) As String

        ' Returns the SelectedValue when an item is selected, otherwise the typed Text, each
        ' passed through StringLib.NullToEmpty; DirectCast needs SelectedValue to be a String or
        ' Nothing, and any other type throws.
        Dim value As String = String.Empty

        If cbo.SelectedItem Is Nothing = False Then
            value = StringLib.NullToEmpty(DirectCast(cbo.SelectedValue, String))
        Else
            value = StringLib.NullToEmpty(cbo.Text)
        End If

        Return value

    End Function

    ''' <summary>
    ''' 文字列の不要文字をを削除する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveNeedlessChar()
        ' Writes each cleaned value back into its control, so the later checks and update calls
        ' read the cleaned text. The two combo boxes receive GetComboBoxText's result, so a
        ' selected item's value replaces what the box displayed. txtSJusyo, the date, shipping and
        ' handling fields are not in this list and keep any line breaks or tabs.
        Me.cboSource.Text = Me.RemoveNeedlessChar(Me.GetComboBoxText(Me.cboSource))
        Me.txtUkeno.Text = Me.RemoveNeedlessChar(Me.txtUkeno.Text)
        Me.txtCompany.Text = Me.RemoveNeedlessChar(Me.txtCompany.Text)
        Me.txtDivision.Text = Me.RemoveNeedlessChar(Me.txtDivision.Text)
        Me.txtSimei.Text = Me.RemoveNeedlessChar(Me.txtSimei.Text)
        Me.txtKana.Text = Me.RemoveNeedlessChar(Me.txtKana.Text)
        Me.txtYubin.Text = Me.RemoveNeedlessChar(Me.txtYubin.Text)
        Me.txtTel.Text = Me.RemoveNeedlessChar(Me.txtTel.Text)
        Me.txtEmail.Text = Me.RemoveNeedlessChar(Me.txtEmail.Text)
        Me.txtSCompany.Text = Me.RemoveNeedlessChar(Me.txtSCompany.Text)
        Me.txtSDivision.Text = Me.RemoveNeedlessChar(Me.txtSDivision.Text)
        Me.txtSSimei.Text = Me.RemoveNeedlessChar(Me.txtSSimei.Text)
        Me.txtSKana.Text = Me.RemoveNeedlessChar(Me.txtSKana.Text)
        Me.txtSYubin.Text = Me.RemoveNeedlessChar(Me.txtSYubin.Text)
        Me.txtSTel.Text = Me.RemoveNeedlessChar(Me.txtSTel.Text)
        Me.txtCustomer_id.Text = Me.RemoveNeedlessChar(Me.txtCustomer_id.Text)
        Me.cboPayment.Text = Me.RemoveNeedlessChar(Me.GetComboBoxText(Me.cboPayment))
    End Sub

    ''' <summary>
    ''' 文字列の不要文字をを削除する
    ''' </summary>
    ''' <param name="value">元の文字列</param>
    ''' <returns>結果の文字列</returns>
    ''' <remarks></remarks>
    Private Function RemoveNeedlessChar(ByVal value As String) As String

        ' Removes every carriage return, line feed and tab and keeps all other characters, spaces
        ' included; for example "A" & vbCrLf & vbTab & "B" becomes "AB". A Nothing argument gives
        ' an empty StringBuilder, so the result is an empty string.
        Dim sb As New StringBuilder(value)

        sb.Replace(vbCr, String.Empty).Replace(vbLf, String.Empty).Replace(vbTab, String.Empty)

        Return sb.ToString()

    End Function

#End Region

#Region "更新ボタン"
    ''' <summary>
    ''' 更新ボタンクリック
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnUpdate_Click(sender As Object, e As RoutedEventArgs) Handles btnUpdate.Click

        '更新前処理
        If Me.PreUpdate() = False Then

            ' The navigation handlers call this handler directly and read isAutoUpdateError to
            ' learn that the save did not happen, so they stop before moving to another record.
            Me.isAutoUpdateError = True

            Exit Sub

        End If

        ' The original cursor is saved so Finally can restore it whether the updates succeed or
        ' throw.
        Dim curCursor As Cursor = Me.Cursor

        Dim id As Integer
        Dim message As String
        Try
            ' SetDetailTaxRate runs inside the Try before the transaction opens, so an exception
            ' from it also leads to the RollBack call and the error message.
            Me.SetDetailTaxRate()

            message = String.Empty
            id = StringLib.EmptyToZeroI(txtID.Text)

            Me.Cursor = Cursors.Wait

            ' The five updates run between setting Transaction to True and back to False, all with
            ' the same id taken from txtID; if any of them throws, the catch calls RollBack and
            ' none of the lines after it run.
            Me._db.Transaction = True

            Me.UpdateChumon(id)
            Me.UpdateCumonZ(id)
            Me.UpdateCumonD(id)
            Me.UpdateChumonT(id)
            Me.UpdateCustomer(id)

            Me._db.Transaction = False

            ' txtID and isDirtyData change only after every update has returned; after a failure
            ' the text box keeps its old value and the data stays marked as changed.
            txtID.Text = id.ToString()

            'データが更新されたのでフラグを変更
            Me.isDirtyData = False

        Catch ex As Exception
            Me._db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Me.isAutoUpdateError = True
        Finally
            Me.Cursor = curCursor
        End Try

        'メイン画面のリストをデータが出るように更新
        Me._listWindow.AutoSearch(Me)

    End Sub

    ''' <summary>
    ''' 更新前処理
    ''' ＜チェック処理＞
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function PreUpdate() As Boolean

        ' Each failing check shows a message, mostly focuses the field and returns False at once,
        ' so only the first problem is reported; reaching the end returns True.
        Dim ret As Boolean = True

        ' Cleaning runs first, so a field holding nothing but a line break or tab becomes empty
        ' and then fails its required check; both calls change the window's fields even when a
        ' later check fails.
        Me.RemoveNeedlessChar()
        Me.SetSoufuInfo()

        'では、ここからデータチェックを行い、必須エラーをはじく！
        '必須チェックを行う項目は
        'お客様情報→お客様氏名、お客様TEL
        'お客様請求先情報→請求先氏名、請求先TEL
        '受注情報→受注日

        ' ｢お客様情報→お客様氏名｣の入力チェック (※必須)
        If String.IsNullOrEmpty(Me.txtSimei.Text) Then
            ' Tab 0 is selected before the message and focus so the empty field is on the visible
            ' page; the billing checks use tab 1 the same way.
            Me.tabOrder.SelectedIndex = 0
            MessageBoxEx.Show(Me, "氏名を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(Me.txtSimei)
            Return False
        End If

        ' ｢お客様情報→お客様TEL｣の入力チェック (※必須)
        If String.IsNullOrEmpty(Me.txtTel.Text) Then
            Me.tabOrder.SelectedIndex = 0
            MessageBoxEx.Show(Me, "TELを入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(Me.txtTel)
            Return False
        End If

        ' 請求先会社・部署・氏名・かな・郵便番号・住所・TEL
        ' のいずれかに値が入力されている場合は請求先氏名・請求先TELを必須とする
        Dim isEmpty As Boolean
        ' isEmpty stays True only when all seven billing fields are empty; one filled field, for
        ' example only txtSYubin, makes both txtSSimei and txtSTel required, and txtSSimei is
        ' reported first.
        isEmpty = True
        If (String.IsNullOrEmpty(Me.txtSCompany.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSDivision.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSSimei.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSKana.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSYubin.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSJusyo.Text) = False) Then
            isEmpty = False
        End If
        If (String.IsNullOrEmpty(Me.txtSTel.Text) = False) Then
            isEmpty = False
        End If
        If (isEmpty = False) Then

            ' ｢お客様請求先情報→請求先氏名｣の入力チェック (※必須)
            If String.IsNullOrEmpty(Me.txtSSimei.Text) Then
                Me.tabOrder.SelectedIndex = 1
                MessageBoxEx.Show(Me, "請求先氏名を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Keyboard.Focus(Me.txtSSimei)
                Return False
            End If

            ' ｢お客様請求先情報→請求先TEL｣の入力チェック (※必須)
            If String.IsNullOrEmpty(Me.txtSTel.Text) Then
                Me.tabOrder.SelectedIndex = 1
                MessageBoxEx.Show(Me, "請求先TELを入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Keyboard.Focus(Me.txtSTel)
                Return False
            End If

        End If

        ' ｢受注日｣の入力チェック (※必須)
        If String.IsNullOrEmpty(Me.txtOrd_date.Text) Then
            MessageBoxEx.Show(Me, "受注日を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(Me.txtOrd_date)
            Return False
        End If

        ' ｢商品詳細1行以上｣の入力チェック (※必須)
        If Me.detailData.Rows.Count = 0 Then
            ' An empty detail table fails here, before any per-row check runs.
            MessageBoxEx.Show(Me, "商品詳細を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return False
        End If

        ' ｢商品名｣の入力チェック  (※必須)
        ' ｢税区分｣の入力チェック  (※必須)
        ' ｢出荷日｣の入力チェック  (※出荷区分が「0:なし」以外の場合は必須)
        For Each dr As DataRow In Me.detailData.Rows

            ' ｢商品名｣の入力チェック  (※必須)
            If String.IsNullOrEmpty(dr("商品名").ToString()) Then
                ' The loop stops at the first row missing 商品名, 税区分 or a required 出荷日, and the
                ' message does not say which row it was.
                MessageBoxEx.Show(Me, "商品名を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return False
            End If

            ' ｢税区分｣の入力チェック  (※必須)
            If String.IsNullOrEmpty(dr("税区分").ToString()) Then
                MessageBoxEx.Show(Me, "税区分を選択してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return False
            End If

            ' ｢出荷日｣の入力チェック  (※出荷区分が「0:なし」以外の場合は必須)
            If StringLib.EmptyToZeroS(dr("出荷区分").ToString()) <> Detail.ShukaKbns.None AndAlso _
               String.IsNullOrEmpty(dr("出荷日").ToString()) Then
                ' 出荷日 is required only when 出荷区分 differs from ShukaKbns.None.
                MessageBoxEx.Show(Me, "出荷日を入力してください。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
                Return False
            End If
        Next

        ' 支払方法が判明していない場合
        Dim payCbo As String = Me.GetComboBoxText(cboPayment)

        ' An empty payment method is a warning rather than an error: Yes continues, while No,
        ' which is the default, focuses cboPayment and returns False.
        If String.IsNullOrEmpty(payCbo) Then

            If MessageBoxEx.Show(Me _
                               , "支払方法が未入力ですが、更新してもよろしいですか？" _
                               , Me.Title _
                               , MessageBoxButton.YesNo _
                               , MessageBoxImage.Question _
                               , MessageBoxResult.No _
                                ) <> Windows.MessageBoxResult.Yes Then
                Keyboard.Focus(cboPayment)
                Return (False)
            End If
        End If

        Return (ret)

    End Function

    ''' <summary>
    ''' 出荷区分が「なし」以外の行があるかの判定処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsSyukaKbn() As Boolean

        ' Returns True at the first row whose 出荷区分 is not ShukaKbns.None, and False when no row
        ' qualifies, including when detailData has no rows.
        For Each dr As DataRow In Me.detailData.Rows
            If StringLib.EmptyToZeroI(dr("出荷区分").ToString()) <> Detail.ShukaKbns.None Then
                Return True
            End If
        Next

        Return False

    End Function

    ''' <summary>
    ''' ﾒｰﾙﾎﾞﾀﾝの状態を取得する処理
    ''' </summary>
    ''' <param name="btn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMailStatus(ByRef btn As Button) As Integer

        ' Maps the button caption to a status: "送" gives MailStatus.Mail, "済" gives
        ' MailStatus.ReserveMail, and any other caption, or Nothing, leaves MailStatus.None;
        ' Content must be a String or Nothing for DirectCast to succeed.
        Dim value As Integer = MailStatus.None

        If String.Compare(DirectCast(btn.Content, String), "送") = 0 Then
            value = MailStatus.Mail
        ElseIf String.Compare(DirectCast(btn.Content, String), "済") = 0 Then
            value = MailStatus.ReserveMail
        End If

        Return value

    End Function

#End Region

#Region "次へ"
    ''' <summary>
    ''' 次へ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnNext_Click(sender As Object, e As RoutedEventArgs) Handles btnNext.Click

        ' 未更新データがあった場合は更新する
        If Me.isDirtyData = True Then

            ' The flag is cleared before the save is offered so that, after Yes, it reflects only
            ' this attempt; Cancel is the default and stops the move, and No moves on without
            ' saving.
            Me.isAutoUpdateError = False

            Select Case MessageBoxEx.Show(Me, "未更新データがあります。更新しますか？", Me.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question, MessageBoxResult.Cancel)
                Case Windows.MessageBoxResult.Yes
                    Me.btnUpdate_Click(Me.btnUpdate, Nothing)
                    If Me.isAutoUpdateError = True Then
                        Exit Sub
                    End If
                Case Windows.MessageBoxResult.No
                    '何もしない
                Case Windows.MessageBoxResult.Cancel
                    Exit Sub
            End Select

        End If

        ' カーソルを砂時計にする
        Dim curCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Dim result As Boolean = True

        Dim id As Integer = 0

        '表示しているデータの次のレコードは？
        Dim sbSql As XElement = <SQL>
								SELECT TOP(1)
									[ID]
								FROM [CHUMON]
								WHERE [ID] > <%= StringLib.EmptyToZeroI(Me.txtID.Text) %>
								ORDER BY
									[ID]
							</SQL>


        ' The embedded value is the Integer from EmptyToZeroI, so only a number is placed into the
        ' query text; Value returns the element's text, and tabs from the indentation become
        ' spaces.
        Dim strSql As String = sbSql.Value.Trim().Replace(vbTab, " ")

        Dim dt As DataTable = Me._db.Read(strSql)

        Using (dt)
            If (0 < dt.Rows.Count) Then
                result = False
                id = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
            End If
        End Using

        '存在しない場合はもう一度問合せをして、最初のレコードにする
        If result Then
            ' Wrap-around: with IDs 3, 7 and 9 and record 9 shown, no larger ID exists, so this
            ' second query returns 3.
            sbSql = <SQL>
					SELECT TOP(1)
						[ID]
					FROM [CHUMON]
					ORDER BY
						[ID]
				  </SQL>

            strSql = sbSql.Value.Trim().Replace(vbTab, " ")

            dt = Me._db.Read(strSql)

            Using (dt)
                If (0 < dt.Rows.Count) Then
                    result = False
                    id = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
                End If
            End Using
        End If

        ' result stays True only when CHUMON has no rows at all; Display is then not called, and
        ' the current record stays on screen.
        If result = False Then
            Me.Display(id)
        End If


        ' カーソルを通常に戻す
        Me.Cursor = curCursor

    End Sub

#End Region

#Region "最終"
    ''' <summary>
    ''' 最終
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnLast_Click(sender As Object, e As RoutedEventArgs) Handles btnLast.Click

        '未更新データがあった場合は更新する
        If Me.isDirtyData = True Then

            ' Same save prompt as btnNext_Click: Yes saves and stops if isAutoUpdateError comes
            ' back True, No skips saving, and Cancel stops.
            Me.isAutoUpdateError = False

            Select Case MessageBoxEx.Show(Me, "未更新データがあります。更新しますか？", Me.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question, MessageBoxResult.Cancel)
                Case Windows.MessageBoxResult.Yes
                    Me.btnUpdate_Click(Me.btnUpdate, Nothing)
                    If Me.isAutoUpdateError = True Then
                        Exit Sub
                    End If
                Case Windows.MessageBoxResult.No
                    '何もしない
                Case Windows.MessageBoxResult.Cancel
                    Exit Sub
            End Select

        End If

        'カーソルを砂時計にする
        Dim curCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Dim result As Boolean = True

        Dim id As Integer = 0

        '表示しているデータより後の最後のレコードは？
        Dim sbSql As XElement = <SQL>
								SELECT TOP(1)
									[ID]
								FROM [CHUMON]
								WHERE [ID] > <%= StringLib.EmptyToZeroI(Me.txtID.Text) %>
								ORDER BY
									[ID] DESC
							</SQL>

        ' Taking the highest ID greater than the current one gives the last record; with IDs 3, 7
        ' and 9 it returns 9 from record 3 or 7.
        Dim strSql As String = sbSql.Value.Trim().Replace(vbTab, " ")

        Dim dt As DataTable = Me._db.Read(strSql)

        Using (dt)
            If (0 < dt.Rows.Count) Then
                result = False
                id = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
            End If
        End Using

        '存在する場合は最後のレコードを表示する
        If result = False Then

            ' When the shown record already has the highest ID, or the table is empty, the query
            ' returns nothing and the display does not change, because this handler runs no second
            ' query.
            Me.Display(id)

        End If

        'カーソルを通常に戻す
        Me.Cursor = curCursor

    End Sub

#End Region

#Region "前へ"
    ''' <summary>
    ''' 前へ 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub btnPrevious_Click(sender As Object, e As RoutedEventArgs) Handles btnPrevious.Click

        ' 未更新データがあった場合は更新する
        If Me.isDirtyData = True Then

            ' Same save prompt as the other navigation handlers; the move goes ahead only after
            ' Yes with a successful save, or after No.
            Me.isAutoUpdateError = False

            Select Case MessageBoxEx.Show(Me, "未更新データがあります。更新しますか？", Me.Title, MessageBoxButton.YesNoCancel, MessageBoxImage.Question, MessageBoxResult.Cancel)
                Case Windows.MessageBoxResult.Yes
                    Me.btnUpdate_Click(Me.btnUpdate, Nothing)
                    If Me.isAutoUpdateError = True Then
                        Exit Sub
                    End If
                Case Windows.MessageBoxResult.No
                    ' 何もしない
                Case Windows.MessageBoxResult.Cancel
                    Exit Sub
            End Select

        End If

        ' カーソルを砂時計にする
        Dim curCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        Dim result As Boolean = True

        Dim id As Integer = 0

        ' 表示しているデータの前のレコードは？
        Dim sbSql As XElement = <SQL>
								SELECT TOP(1)
									[ID]
								FROM [CHUMON]
								WHERE [ID] &lt; <%= StringLib.EmptyToZeroI(Me.txtID.Text) %>
								ORDER BY
									[ID] DESC
							</SQL>

        ' &lt; in the XML literal becomes < in Value, so the query takes the highest ID below the
        ' current one.
        Dim strSql As String = sbSql.Value.Trim().Replace(vbTab, " ")

        Dim dt As DataTable = Me._db.Read(strSql)

        Using (dt)
            If (0 < dt.Rows.Count) Then
                result = False
                id = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
            End If
        End Using

        ' 存在しない場合はもう一度問合せをして、最後のレコードにする
        If result Then
            ' Wrap-around: with IDs 3, 7 and 9 and record 3 shown, nothing is smaller, so this
            ' query returns the highest ID, 9.
            sbSql = <SQL>
					SELECT TOP(1)
						[ID]
					FROM [CHUMON]
					ORDER BY
						[ID] DESC
				  </SQL>

            strSql = sbSql.Value.Trim().Replace(vbTab, " ")

            dt = Me._db.Read(strSql)

            Using (dt)
                If (0 < dt.Rows.Count) Then
                    result = False
                    id = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
                End If
            End Using
        End If

        ' Display runs only when one of the two queries returned a row, so an empty CHUMON leaves
        ' the screen as it is.
        If result = False Then
            Me.Display(id)
        End If

        ' カーソルを通常に戻す
        Me.Cursor = curCursor

    End Sub

#End Region

End Class
