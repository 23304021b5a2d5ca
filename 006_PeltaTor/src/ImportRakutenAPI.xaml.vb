' Imports Rakuten RMS orders for the shop chosen in a WPF window into the CHUMON header table and
' its CHUMON_Z (destination), CHUMON_D (line) and CHUMON_T (tax split) tables. On load the window
' restores the last shop and copy-delivery option from settings and clears the request/response
' log. Choosing a shop builds the Shop and RMSApi objects that the import needs. The import button
' opens a database transaction, and ImportData then searches order numbers over the configured day
' range, fetches them in batches of 100, skips orders that are not type 1 or are already stored,
' and stages each order into four in-memory DataTables linked by order number. The staged headers
' are written in order-date order, and each header's new identity becomes the ID of its
' destination, line and tax rows; any exception rolls the whole transaction back.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Partial Public Class ImportRakutenAPI
    ''' <summary>
    ''' Database object handed in by the caller. Every read, insert, escape, transaction switch and
    ''' rollback in this window goes through this one object.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Settings of the selected shop. GetShopInfo replaces it on each selection change. The payment
    ''' alias lookup reads its shop ID, TaxRoundUpOff reads its rounding mode and
    ''' GetDefaultReducedKbn reads its default reduced class. It stays Nothing until a shop is
    ''' chosen.
    ''' </summary>
    Private _shop As Shop = Nothing
    ''' <summary>
    ''' RMS credentials and search settings (service secret, license key, order status list, search
    ''' day count) for the selected shop. GetShopInfo rebuilds it together with _shop, and both
    ''' CheckEntry and ImportData read it.
    ''' </summary>
    Private _rmsapi As RMSApi = Nothing
    ''' <summary>
    ''' Settings value name under which the last imported shop ID is saved and later restored.
    ''' </summary>
    Private Const RAKUTEN_SHOPID As String = "RakutenShop"
    ''' <summary>
    ''' Settings value name for the copy-delivery checkbox, saved as "1" or "0".
    ''' </summary>
    Private Const RAKUTEN_OPTION1 As String = "RakutenOption1"
    ''' <summary>
    ''' Log file name. The file sits in the startup folder and receives every RMS request and
    ''' response text during an import.
    ''' </summary>
    Private Const LOGFILE_NAME As String = "rmsapiorder.log"
    ''' <summary>
    ''' Full log path, filled in by the Loaded handler; OutputLog appends to it.
    ''' </summary>
    Private logFilePath As String = String.Empty
    ''' <summary>
    ''' Tax-rate information created on Loaded. ImportData sets its reference date for each order to
    ''' learn when the reduced rate starts, and GetDefaultReducedKbn reads whether a reduced rate
    ''' exists.
    ''' </summary>
    Private _zeiInfo As ZeiInfo = Nothing

#Region "Enum"
    ''' <summary>
    ''' Column positions of the staged header table. Rows are indexed by these integers, so this
    ''' order must stay identical to the columns added in MakeChumonTable.
    ''' </summary>
    Private Enum ChumonColumnIndex As Integer
        OrderNo = 0
        OrderDate
        Simei
        SimeiKana
        Email
        Yubin
        Jusyo
        Tel
        Payment
        Iken
        ItemGaku
        Shipping
        Handling
        UsePoint
        SeiGaku
        Coupon
        Tax
        OrderDateTime
        UsePoint8
        UsePoint10
        Coupon8
        Coupon10
    End Enum
    ''' <summary>
    ''' Positions in the CHUMON insert parameter array built by MakeChumonSQLParams. The write loop
    ''' fills parameters by these indexes, so this order must match the parameter order that the
    ''' insert definition produces. ShopId comes first and is taken from the combo box, not from the
    ''' staged row.
    ''' </summary>
    Private Enum ChumonParamIndex As Integer
        ShopId = 0
        OrderNo
        OrderDate
        Simei
        SimeiKana
        Email
        Yubin
        Jusyo
        Tel
        Payment
        Iken
        ItemGaku
        Shipping
        Handling
        UsePoint
        SeiGaku
        Coupon
        Tax
        UsePoint8
        UsePoint10
        Coupon8
        Coupon10
    End Enum

    ''' <summary>
    ''' Column positions of the staged tax table, matching MakeChumonTTable. There are three rate
    ''' slots, and each holds a rate, an amount and a tax.
    ''' </summary>
    Private Enum ChumonTColumnIndex As Integer
        OrderNo = 0
        ZeiRate1
        ZeiRate1Kin
        ZeiRate1Zei
        ZeiRate2
        ZeiRate2Kin
        ZeiRate2Zei
        ZeiRate3
        ZeiRate3Kin
        ZeiRate3Zei
    End Enum

    ''' <summary>
    ''' Parameter positions of the CHUMON_T insert. ID is the header identity from GetNewId; the
    ''' rest are copied, in the same order, from columns 1 to 9 of the staged tax table.
    ''' </summary>
    Private Enum ChumonTParamIndex As Integer
        ID = 0
        ZeiRate1
        ZeiRate1Kin
        ZeiRate1Zei
        ZeiRate2
        ZeiRate2Kin
        ZeiRate2Zei
        ZeiRate3
        ZeiRate3Kin
        ZeiRate3Zei
    End Enum

    ''' <summary>
    ''' Column positions of the staged destination table, matching MakeChumonZTable. The write loop
    ''' reads this table by raw column numbers (2 to 6 and 17 to 20), so moving a column here or in
    ''' MakeChumonZTable shifts what gets written.
    ''' </summary>
    Private Enum ChumonZColumnIndex As Integer
        OrderNo = 0
        SoufuNo
        Simei
        Yubin
        Jusyo
        Tel
        Noshi
        SimeiMyoji
        SimeiNamae
        Yubin1
        Yubin2
        Prefecture
        City
        Tyoiki
        Tel1
        Tel2
        Tel3
        HDeliTime
        HDeliYmd
        DeliTime
        DeliYmd
    End Enum

    ''' <summary>
    ''' Parameter positions of the CHUMON_Z insert. Here each delivery date comes before its time,
    ''' while the staged table keeps time (17, 19) before date (18, 20), so the write loop maps the
    ''' numbers crosswise.
    ''' </summary>
    Private Enum ChumonZParamIndex As Integer
        ID = 0
        SoufuNo
        SoufuSimei
        SoufuYubin
        SoufuJusyo
        SoufuTel
        SoufuNoshiText
        SoufuHDeliDate
        SoufuHDeliTime
        SoufuDeliDate
        SoufuDeliTime
    End Enum

    ''' <summary>
    ''' Column positions of the staged detail table, matching MakeChumonDTable. WrappingFlg is 0 for
    ''' goods and 1 or 2 for the two gift wrappings, and the write loop sorts on it.
    ''' </summary>
    Private Enum ChumonDColumnIndex As Integer
        OrderNo = 0
        ItemNo
        ItemId
        ItemMei
        ItemTanka
        ItemQty
        ItemPrice
        ItemColor
        ItemSize
        ItemSoufuNo
        ItemRecNo
        ItemTax
        ReducedKbn
        TaxRate
        WrappingFlg
    End Enum

    ''' <summary>
    ''' Parameter positions of the CHUMON_D insert. Color and size come before the price fields
    ''' here, unlike in the staged table, so the write loop maps each staged column number
    ''' explicitly.
    ''' </summary>
    Private Enum ChumonDParamIndex As Integer
        ID = 0
        ItemNo
        ItemId
        ItemMei
        ItemColor
        ItemSize
        ItemTanka
        ItemQty
        ItemPrice
        ItemTax
        ItemDestNo
        ItemRecNo
        ReducedKbn
        TaxRate
    End Enum
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Keeps the caller's database object; nothing is read until the window's Loaded event.
    ''' </summary>
    Public Sub New(ByRef db As Database)
        ' 初期化
        InitializeComponent()
        ' DB設定
        Me._db = db
    End Sub

#End Region

#Region "ImplementsEventHandlers"
    ''' <summary>
    ''' Runs once the window loads. It fills and restores the shop selection first, then creates
    ''' ZeiInfo, then deletes the previous log so each session's log holds only its own requests.
    ''' Any failure while building the path or deleting the file is ignored.
    ''' </summary>
    Private Sub ImportRakutenAPI_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
        ' 初期表示
        InitialScreen()

        ' 税額情報初期化
        _zeiInfo = New ZeiInfo(Me._db)

        Try
            ' The log goes in the folder returned by GetStartupPath.
            logFilePath = String.Format("{0}\{1}", Tortevex.Tsuhan.Common.Common.GetStartupPath(), LOGFILE_NAME)
            If System.IO.File.Exists(logFilePath) Then
                System.IO.File.Delete(logFilePath)
            End If
        Catch
        End Try
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Fills the shop list and then restores the previous session's choices. Setting SelectedValue
    ''' raises SelectionChanged, which already calls GetShopInfo, and the explicit call that follows
    ''' repeats it. A stored shop ID that no longer matches, or a failing Shop or RMSApi load, is
    ''' swallowed so the window still opens.
    ''' </summary>
    Private Sub InitialScreen()
        ' ショップ取得
        SetShopId()

        ' 前回起動時の選択値（ショップID）を取得
        Dim shopId As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RAKUTEN_SHOPID)
        If Not String.IsNullOrWhiteSpace(shopId) Then
            Try
                cboShopId.SelectedValue = shopId
                GetShopInfo()
            Catch
            End Try
        End If

        ' 前回起動時の選択値（発送先指定をコピー）を取得
        If StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RAKUTEN_OPTION1)) <> 0 Then
            ' Any nonzero stored value turns the copy option on; a zero or missing value leaves
            ' the checkbox unchanged.
            chkCopyDeli.IsChecked = True
        End If
    End Sub

    ''' <summary>
    ''' ショップコンボボックスにID一覧を設定する
    ''' </summary>
    Private Sub SetShopId()
        ' ショップコンボボックスをクリア
        cboShopId.Items.Clear()

        ' データソース作成
        Dim shopItems As New List(Of ShopData)

        'SQL本文
        Dim strSQL As String = _
            <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>.Value.Trim.Replace(vbTab, " ")

        ' Each SHOP row becomes a ShopData entry of ID and name, in SHOP_ID order. The list is
        ' bound through ItemsSource, and the rest of the window treats SelectedValue as the shop
        ' ID.
        Using recset As DataTable = _db.Read(strSQL)
            For Each rec As DataRow In recset.Rows
                shopItems.Add(New ShopData(StringLib.NullToEmpty(rec("SHOP_ID").ToString), _
                                           StringLib.NullToEmpty(rec("SHOP_NAME").ToString)))
            Next
        End Using

        ' データソース設定
        cboShopId.ItemsSource = shopItems
    End Sub

#End Region

#Region "EventHandlers"
    ''' <summary>
    ''' 閉じるボタン
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' 取込ボタン
    ''' </summary>
    Private Sub btnImport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnImport.Click
        ' Import flow: confirm (default answer No), validate, show the wait cursor, then run
        ' ImportData inside a database transaction. The shop and copy-option settings are saved
        ' only after ImportData returns without an exception. Both catch branches roll back and
        ' show the exception message, and the cursor is restored in every case.
        Dim oldCursor As Cursor

        ' 取込確認
        If MessageBoxEx.Show(Me, "取り込みますか？", Me.Title, _
                             MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
            Exit Sub
        End If

        ' 入力チェック
        If CheckEntry() = False Then
            Exit Sub
        End If

        'カーソルを風車に
        oldCursor = Me.Cursor
        Me.Cursor = Cursors.Wait

        ' ImportData also returns normally when the search finds nothing, so in that case its
        ' information dialog is followed by the finished message.
        Try
            'トランザクション開始
            _db.Transaction = True

            ' 注文ファイル取込み
            Call ImportData()

            ' The transaction is switched off only on the success path; an exception skips this
            ' line and goes to RollBack instead.
            _db.Transaction = False

            ' Saving the shop ID here lets InitialScreen reselect this shop next time.
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, _
                                        CStr(cboShopId.SelectedValue), RAKUTEN_SHOPID)

            ' 発送先指定をコピーの状態を保存
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, _
                                        If(chkCopyDeli.IsChecked = True, "1", "0"), RAKUTEN_OPTION1)
            MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Asterisk)

        Catch ex As ApplicationException
            'ロールバック
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Catch ex As Exception
            'ロールバック
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            'カーソルを元に戻し
            Me.Cursor = oldCursor
        End Try

    End Sub

#End Region

#Region "関数"
    ''' <summary>
    ''' Blocks the import when no shop is selected, or when the selected shop lacks an RMS service
    ''' secret or license key. The shop check must come first: _rmsapi is only built once a shop has
    ''' been selected, so reading it with no selection would fail.
    ''' </summary>
    Private Function CheckEntry() As Boolean
        ' ショップIDのチェック
        If cboShopId.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(cboShopId)
            Return False
        End If

        If String.IsNullOrEmpty(_rmsapi.ServiceSecret) OrElse String.IsNullOrEmpty(_rmsapi.LicenseKey) Then
            MessageBoxEx.Show(Me, "楽天RMSのServiceSecretもしくはLicenseKeyが設定されていません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 注文ファイル取込み
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ImportData()
        ' Both RMS calls share one credential object built from the selected shop's RMSApi
        ' settings.
        Dim rakutenRmsApi As New RMS.Common()
        rakutenRmsApi.ServiceSecret = _rmsapi.ServiceSecret
        rakutenRmsApi.LicenseKey = _rmsapi.LicenseKey

        Dim objGetOrder As RMS.GetOrder
        Dim objSearchOrder As New RMS.SerchOrder(rakutenRmsApi)
        ' Each configured status text goes through EmptyToZeroI and is added as an order-progress
        ' filter.
        For Each orderProgress As String In _rmsapi.OrderSearchSattus
            objSearchOrder.OrderProgress.Add(StringLib.EmptyToZeroI(orderProgress))
        Next
        ' Both bounds are date-only values at midnight. For example, with OrderSearchDays = 7,
        ' FromDate is today minus 7 days and ToDate is today.
        objSearchOrder.FromDate = DateTime.Now.Date.AddDays(_rmsapi.OrderSearchDays * -1)
        objSearchOrder.ToDate = DateTime.Now.Date
        ' Request and response texts are appended to the log file as [Request] and [Response]
        ' blocks, with one OutputLog call per text.
        objSearchOrder.OutputRequestFunc = Sub(request As String)
                                               Dim sb As New System.Text.StringBuilder()
                                               sb.AppendLine("[Request]")
                                               sb.AppendLine(request)
                                               OutputLog(sb.ToString())
                                           End Sub
        objSearchOrder.OutputResponseFunc = Sub(response As String)
                                                Dim sb As New System.Text.StringBuilder()
                                                sb.AppendLine("[Response]")
                                                sb.AppendLine(response)
                                                OutputLog(sb.ToString())
                                            End Sub
        Dim searchOrderResponse As RMS.Response.SearchOrderResponse
        ' A Nothing response is treated as no orders found. A message is shown and ImportData
        ' returns without error, so btnImport_Click still reports completion.
        searchOrderResponse = objSearchOrder.Execute()
        If searchOrderResponse Is Nothing Then
            MessageBoxEx.Show(Me, "注文が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
            Return
        End If
        ' Only the first message model decides validity. Its message text becomes an
        ' ApplicationException, which ends the import and triggers the rollback in the caller.
        If Not searchOrderResponse.MessageModelList(0).IsValid Then
            Throw New ApplicationException(searchOrderResponse.MessageModelList(0).message)
        Else
            ' The order-fetch call gets the same request and response logging hooks as the search.
            objGetOrder = New RMS.GetOrder(rakutenRmsApi)
            objGetOrder.OutputRequestFunc = Sub(request As String)
                                                Dim sb As New System.Text.StringBuilder()
                                                sb.AppendLine("[Request]")
                                                sb.AppendLine(request)
                                                OutputLog(sb.ToString())
                                            End Sub
            objGetOrder.OutputResponseFunc = Sub(response As String)
                                                 Dim sb As New System.Text.StringBuilder()
                                                 sb.AppendLine("[Response]")
                                                 sb.AppendLine(response)
                                                 OutputLog(sb.ToString())
                                             End Sub

            ' Working copy of the found order numbers; the loop below consumes it from the front
            ' in batches.
            Dim workOrderNumberList As New List(Of String)(searchOrderResponse.orderNumberList)
            Dim getOrderResponse As RMS.Response.GetOrderResponse = Nothing
            ' Count of numbers taken in the current batch; that many are removed from the front
            ' once the batch is processed.
            Dim removedCount As Integer = 0
            Dim detailId As Integer
            ' Running line number within one order, shared by goods and wrapping lines and reset
            ' for each order.
            Dim detailCount As Short = 0
            Dim itemNoTemp As Integer = 0
            ' Destination number of the package being processed. The wrapping lines added after
            ' the package loop reuse the value left by the last package.
            Dim soufuNo As Integer = 0
            Dim orderno As String = String.Empty
            Dim orderdate As String = String.Empty
            Dim variation1 As String = String.Empty
            Dim variation2 As String = String.Empty
            Dim deliYmd As String = String.Empty
            Dim deliTime As String = String.Empty
            ' Reusable buffers for remarks and noshi text; each has its Length reset to zero
            ' before use.
            Dim remark As New System.Text.StringBuilder()
            Dim noshiText As New System.Text.StringBuilder()
            ' Per-order totals from the tax summary list, split into the 8% bucket and the bucket
            ' for every other rate. All eight are reset when each new order starts.
            Dim useTaxPoint8 As Decimal
            Dim useTaxPoint10 As Decimal
            Dim taxCoupon8 As Decimal
            Dim taxCoupon10 As Decimal
            Dim reqPrice8 As Decimal
            Dim reqPrice10 As Decimal
            Dim reqPriceTax8 As Decimal
            Dim reqPriceTax10 As Decimal
            ' Four staging tables collect every order first and are written to the database only
            ' after all batches are fetched. They are linked to each other only by ORDERNO.
            Using chumonTable As DataTable = MakeChumonTable()
            Dim rowData As DataRow = Nothing

            Using soufuTable As DataTable = MakeChumonZTable()
                Using detailTable As DataTable = MakeChumonDTable()
                    Using taxTable As DataTable = MakeChumonTTable()
                        rowData = Nothing
                        ' Batch loop: at most 100 order numbers go into each GetOrder request. For
                        ' 250 numbers the batches are 100, 100 and 50, and the loop ends when the
                        ' working list is empty.
                        Do Until workOrderNumberList.Count = 0
                            ' The request list is cleared so the previous batch's numbers are not
                            ' sent again.
                            objGetOrder.OrderNumberList.Clear()
                            If 100 <= workOrderNumberList.Count Then
                                objGetOrder.OrderNumberList.AddRange(workOrderNumberList.GetRange(0, 100))
                                removedCount = 100
                            Else
                                objGetOrder.OrderNumberList.AddRange(workOrderNumberList.GetRange(0, workOrderNumberList.Count))
                                removedCount = workOrderNumberList.Count
                            End If

                            ' A Nothing response skips the orders of this batch but still removes
                            ' their numbers, so the loop keeps advancing.
                            getOrderResponse = objGetOrder.Execute()
                            ' An invalid first message aborts the whole import, including batches
                            ' already staged. Nothing has been written to the database yet, and
                            ' the caller rolls the transaction back.
                            If getOrderResponse IsNot Nothing AndAlso Not getOrderResponse.MessageModelList(0).IsValid Then
                                Throw New ApplicationException(getOrderResponse.MessageModelList(0).message)
                            End If
                            If getOrderResponse IsNot Nothing Then
                                For Each orderModel As RMS.Response.OrderModel In getOrderResponse.OrderModelList

                                    ' Only orders whose orderType converts to 1 are imported; all
                                    ' others are passed over without a message.
                                    If StringLib.EmptyToZeroI(orderModel.orderType) = 1 Then
                                        orderno = orderModel.orderNumber
                                        ' Orders already stored in CHUMON for this shop under the
                                        ' same order number are skipped. Repeating the import over
                                        ' an overlapping date range therefore adds only orders not
                                        ' yet in the database.
                                        If Not IsExist(orderno) Then
                                            useTaxPoint8 = 0D
                                            useTaxPoint10 = 0D
                                            taxCoupon8 = 0D
                                            taxCoupon10 = 0D
                                            reqPrice8 = 0D
                                            reqPriceTax8 = 0D
                                            reqPrice10 = 0D
                                            reqPriceTax10 = 0D

                                            ' A missing tax summary list leaves all points,
                                            ' coupons and request amounts of the order at zero.
                                            If orderModel.TaxSummaryModelList IsNot Nothing Then
                                                For Each taxModel As RMS.Response.TaxSummaryModel In orderModel.TaxSummaryModelList
                                                    Dim taxRate As Decimal = StringLib.EmptyToZeroD(taxModel.taxRate)
                                                    ' Only a rate exactly equal to 0.08 goes to the 8%
                                                    ' bucket; every other rate, including 0.10, goes to
                                                    ' the 10% bucket. Example: summaries (0.08, point
                                                    ' 20, coupon 0) and (0.10, point 30, coupon 100)
                                                    ' give UsePoint8 20, UsePoint10 30, Coupon8 0 and
                                                    ' Coupon10 100.
                                                    If taxRate = 0.08D Then
                                                        useTaxPoint8 += StringLib.EmptyToZeroD(taxModel.point)
                                                        taxCoupon8 += StringLib.EmptyToZeroD(taxModel.couponPrice)
                                                        ' reqPrice8/reqPrice10 accumulate reqPrice and
                                                        ' reqPriceTax8/reqPriceTax10 accumulate reqPriceTax.
                                                        ' These four feed only the tax table, while
                                                        ' useTaxPoint and taxCoupon feed the header.
                                                        reqPrice8 += StringLib.EmptyToZeroD(taxModel.reqPrice)
                                                        reqPriceTax8 += StringLib.EmptyToZeroD(taxModel.reqPriceTax)
                                                    Else
                                                        useTaxPoint10 += StringLib.EmptyToZeroD(taxModel.point)
                                                        taxCoupon10 += StringLib.EmptyToZeroD(taxModel.couponPrice)
                                                        reqPrice10 += StringLib.EmptyToZeroD(taxModel.reqPrice)
                                                        reqPriceTax10 += StringLib.EmptyToZeroD(taxModel.reqPriceTax)
                                                    End If
                                                Next
                                            End If

                                            ' Header row for the order. ORDERDATE keeps only the
                                            ' adjusted yyyy/MM/dd text, while ORDERDATETIME keeps
                                            ' the raw API value used later for the write order.
                                            rowData = chumonTable.NewRow
                                            rowData(ChumonColumnIndex.OrderNo) = orderno
                                            rowData(ChumonColumnIndex.OrderDate) = AdjustOrderDate(orderModel.orderDatetime)
                                            rowData(ChumonColumnIndex.OrderDateTime) = orderModel.orderDatetime
                                            ' Name and kana are joined with a full-width space and
                                            ' cut to 50 by CutString; email and address are cut to
                                            ' 255.
                                            rowData(ChumonColumnIndex.Simei) = StringLib.CutString(orderModel.OrdererModel.familyName & "　" & orderModel.OrdererModel.firstName, 50)
                                            rowData(ChumonColumnIndex.SimeiKana) = StringLib.CutString(orderModel.OrdererModel.familyNameKana & "　" & orderModel.OrdererModel.firstNameKana, 50)
                                            rowData(ChumonColumnIndex.Email) = StringLib.CutString(orderModel.OrdererModel.emailAddress, 255)
                                            ' Postal code and phone are joined from their parts
                                            ' with hyphens and are not cut. A part that is Nothing
                                            ' adds no text, and its hyphen remains.
                                            rowData(ChumonColumnIndex.Yubin) = orderModel.OrdererModel.zipCode1 & "-" & orderModel.OrdererModel.zipCode2
                                            rowData(ChumonColumnIndex.Jusyo) = StringLib.CutString(orderModel.OrdererModel.prefecture & orderModel.OrdererModel.city & orderModel.OrdererModel.subAddress, 255)
                                            rowData(ChumonColumnIndex.Tel) = orderModel.OrdererModel.phoneNumber1 & "-" & orderModel.OrdererModel.phoneNumber2 & "-" & orderModel.OrdererModel.phoneNumber3
                                            ' A non-empty settlement method is mapped through the
                                            ' shop's payment alias lookup and cut to 50; an empty
                                            ' method stores an empty payment.
                                            If Not String.IsNullOrEmpty(orderModel.SettlementModel.settlementMethod) Then
                                                rowData(ChumonColumnIndex.Payment) = StringLib.CutString(Tortevex.Tsuhan.Data.Payment.CheckPaymentAlias(_db, _shop.Shop_id, orderModel.SettlementModel.settlementMethod), 50)
                                            Else
                                                rowData(ChumonColumnIndex.Payment) = String.Empty
                                            End If
                                            ' Remarks are normalized to CRLF. When the text has no
                                            ' CRLF at all, bare LFs become CRLF, and then doubled
                                            ' CRLFs are collapsed. Example: "a", LF, LF, "b"
                                            ' becomes a double CRLF between a and b, and then a
                                            ' single one.
                                            remark.Length = 0
                                            remark.Append(StringLib.NullToEmpty(orderModel.remarks))
                                            If StringLib.NullToEmpty(orderModel.remarks).IndexOf(vbCrLf) = -1 Then
                                                remark.Replace(vbLf, vbCrLf)
                                            End If
                                            ' Replace works on non-overlapping pairs in one pass,
                                            ' so a run of three line breaks becomes two, not one.
                                            remark.Replace(vbCrLf & vbCrLf, vbCrLf)
                                            rowData(ChumonColumnIndex.Iken) = remark.ToString()
                                            ' Item total is goods price plus goods tax; for
                                            ' example, 1000 + 100 stores 1100.
                                            rowData(ChumonColumnIndex.ItemGaku) = StringLib.EmptyToZeroD(orderModel.goodsPrice) + StringLib.EmptyToZeroD(orderModel.goodsTax)
                                            ' A postage value of -9999 is stored as zero shipping;
                                            ' any other value is stored as it is.
                                            If StringLib.EmptyToZeroD(orderModel.postagePrice) <> -9999 Then
                                                rowData(ChumonColumnIndex.Shipping) = StringLib.EmptyToZeroD(orderModel.postagePrice)
                                            Else
                                                rowData(ChumonColumnIndex.Shipping) = Decimal.Zero
                                            End If
                                            ' Handling sums the delivery price, the payment charge
                                            ' and the additional fee, skipping each value that
                                            ' equals -9999. Example: 300, 330 and -9999 give 630.
                                            If StringLib.EmptyToZeroD(orderModel.deliveryPrice) <> -9999 Then
                                                rowData(ChumonColumnIndex.Handling) = StringLib.EmptyToZeroD(orderModel.deliveryPrice)
                                            End If

                                            If StringLib.EmptyToZeroD(orderModel.paymentCharge) <> -9999 Then
                                                rowData(ChumonColumnIndex.Handling) = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Handling).ToString) + StringLib.EmptyToZeroD(orderModel.paymentCharge)
                                            End If

                                            If StringLib.EmptyToZeroD(orderModel.additionalFeeOccurAmountToUser) <> -9999 Then
                                                rowData(ChumonColumnIndex.Handling) = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Handling).ToString) + StringLib.EmptyToZeroD(orderModel.additionalFeeOccurAmountToUser)
                                            End If

                                            ' The point and coupon columns come from the tax
                                            ' summary buckets. The plain UsePoint and Coupon
                                            ' columns hold the sum of both buckets, for example 20
                                            ' + 30 = 50 points.
                                            rowData(ChumonColumnIndex.UsePoint8) = useTaxPoint8
                                            rowData(ChumonColumnIndex.UsePoint10) = useTaxPoint10
                                            rowData(ChumonColumnIndex.UsePoint) = useTaxPoint8 + useTaxPoint10
                                            rowData(ChumonColumnIndex.Coupon8) = taxCoupon8
                                            rowData(ChumonColumnIndex.Coupon10) = taxCoupon10
                                            rowData(ChumonColumnIndex.Coupon) = taxCoupon8 + taxCoupon10
                                            '請求額は、内税での登録のとき(課税区分が内税のとき)には値引は前段階でシステム側で実施
                                            If StringLib.EmptyToZeroD(orderModel.requestPrice) <> -9999 Then
                                                ' requestPrice is used as given unless it is -9999.
                                                ' Only then is SeiGaku rebuilt from goodsPrice +
                                                ' goodsTax + Shipping + Handling − UsePoint −
                                                ' Coupon, using the values already set on this row.
                                                rowData(ChumonColumnIndex.SeiGaku) = StringLib.EmptyToZeroD(orderModel.requestPrice)
                                            Else
                                                ' Worked example of the rebuilt amount: goods 1000 +
                                                ' tax 100 + shipping 500 + handling 330 − points 50
                                                ' − coupon 100 gives 1780.
                                                rowData(ChumonColumnIndex.SeiGaku) = StringLib.EmptyToZeroD(orderModel.goodsPrice) + StringLib.EmptyToZeroD(orderModel.goodsTax) + _
                                                                                StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Shipping).ToString) + StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Handling).ToString) - _
                                                                                StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.UsePoint).ToString) - StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Coupon).ToString)
                                            End If
                                            ' Header tax is stored as zero; the per-rate split is
                                            ' kept in the staged tax table instead.
                                            rowData(ChumonColumnIndex.Tax) = 0

                                            '伝票ファイル作成
                                            chumonTable.Rows.Add(rowData)

                                            'データからもとめた軽減税率判定の基準日付をセットする
                                            _zeiInfo.KijunDate = Date.Parse(rowData(ChumonColumnIndex.OrderDate).ToString)
                                            ' GetData uses the KijunDate just set from this
                                            ' order's date, so ReducedStartDate below reflects
                                            ' that date. These two steps must stay in this order.
                                            _zeiInfo.GetData()

                                            '内税時の税額計算
                                            rowData = taxTable.NewRow
                                            rowData(ChumonTColumnIndex.OrderNo) = orderno
                                            ' The order date is parsed again from the
                                            ' AdjustOrderDate text. An unparsable date raises an
                                            ' exception that aborts the import and rolls it back.
                                            If _zeiInfo.ReducedStartDate <= Date.Parse(AdjustOrderDate(orderModel.orderDatetime)) Then
                                                '新税率日付以降
                                                rowData(ChumonTColumnIndex.ZeiRate1) = 10
                                                rowData(ChumonTColumnIndex.ZeiRate1Kin) = reqPrice10
                                                rowData(ChumonTColumnIndex.ZeiRate1Zei) = reqPriceTax10
                                                rowData(ChumonTColumnIndex.ZeiRate2) = 8
                                                rowData(ChumonTColumnIndex.ZeiRate2Kin) = reqPrice8
                                                rowData(ChumonTColumnIndex.ZeiRate2Zei) = reqPriceTax8
                                            Else
                                                '新税率日付以前
                                                rowData(ChumonTColumnIndex.ZeiRate1) = 8
                                                rowData(ChumonTColumnIndex.ZeiRate1Kin) = reqPrice8
                                                rowData(ChumonTColumnIndex.ZeiRate1Zei) = reqPriceTax8
                                                rowData(ChumonTColumnIndex.ZeiRate2) = Decimal.Zero
                                                rowData(ChumonTColumnIndex.ZeiRate2Kin) = Decimal.Zero
                                                rowData(ChumonTColumnIndex.ZeiRate2Zei) = Decimal.Zero
                                            End If
                                            rowData(ChumonTColumnIndex.ZeiRate3) = Decimal.Zero
                                            rowData(ChumonTColumnIndex.ZeiRate3Kin) = Decimal.Zero
                                            rowData(ChumonTColumnIndex.ZeiRate3Zei) = Decimal.Zero
                                            taxTable.Rows.Add(rowData)

                                            orderdate = orderno
                                            ' Line numbering restarts for each order.
                                            detailCount = 0

                                            ' For each package, the fields of its SenderModel are
                                            ' used as that package's destination data.
                                            For Each objPackageModel As RMS.Response.PackageModel In orderModel.PackageModelList
                                                ' Packages of the same order with identical name,
                                                ' postal code, address and phone share one
                                                ' destination number. A new destination is staged
                                                ' only when GetSoufuNo finds no match and returns
                                                ' -1.
                                                soufuNo = GetSoufuNo(soufuTable, _
                                                                     orderno, _
                                                                     objPackageModel.SenderModel.familyName, _
                                                                     objPackageModel.SenderModel.firstName, _
                                                                     objPackageModel.SenderModel.zipCode1, _
                                                                     objPackageModel.SenderModel.zipCode2, _
                                                                     objPackageModel.SenderModel.prefecture, _
                                                                     objPackageModel.SenderModel.city, _
                                                                     objPackageModel.SenderModel.subAddress, _
                                                                     objPackageModel.SenderModel.phoneNumber1, _
                                                                     objPackageModel.SenderModel.phoneNumber2, _
                                                                     objPackageModel.SenderModel.phoneNumber3)

                                                If soufuNo = -1 Then
                                                    ' New numbers continue from the highest number
                                                    ' already staged for this order, so an order's first
                                                    ' destination is 1.
                                                    soufuNo = GetNewSoufuNo(soufuTable, orderno)

                                                    ' Noshi text gets the same LF-to-CRLF conversion as
                                                    ' the remarks, but blank lines are not collapsed.
                                                    noshiText.Length = 0
                                                    noshiText.Append(StringLib.NullToEmpty(objPackageModel.noshi))
                                                    If StringLib.NullToEmpty(objPackageModel.noshi).IndexOf(vbCrLf) = -1 Then
                                                        noshiText.Replace(vbLf, vbCrLf)
                                                    End If
                                                    rowData = soufuTable.NewRow
                                                    rowData(ChumonZColumnIndex.OrderNo) = orderno
                                                    rowData(ChumonZColumnIndex.SoufuNo) = soufuNo
                                                    rowData(ChumonZColumnIndex.Simei) = StringLib.CutString(objPackageModel.SenderModel.familyName & "　" & objPackageModel.SenderModel.firstName, 50)
                                                    rowData(ChumonZColumnIndex.Yubin) = objPackageModel.SenderModel.zipCode1 & "-" & objPackageModel.SenderModel.zipCode2
                                                    rowData(ChumonZColumnIndex.Jusyo) = StringLib.CutString(objPackageModel.SenderModel.prefecture & objPackageModel.SenderModel.city & objPackageModel.SenderModel.subAddress, 255)
                                                    rowData(ChumonZColumnIndex.Tel) = objPackageModel.SenderModel.phoneNumber1 & "-" & objPackageModel.SenderModel.phoneNumber2 & "-" & objPackageModel.SenderModel.phoneNumber3
                                                    rowData(ChumonZColumnIndex.Noshi) = noshiText.ToString
                                                    ' The split name, postal and phone parts are stored
                                                    ' separately so GetSoufuNo can compare later
                                                    ' packages field by field.
                                                    rowData(ChumonZColumnIndex.SimeiMyoji) = objPackageModel.SenderModel.familyName
                                                    rowData(ChumonZColumnIndex.SimeiNamae) = objPackageModel.SenderModel.firstName
                                                    rowData(ChumonZColumnIndex.Yubin1) = objPackageModel.SenderModel.zipCode1
                                                    rowData(ChumonZColumnIndex.Yubin2) = objPackageModel.SenderModel.zipCode2
                                                    rowData(ChumonZColumnIndex.Prefecture) = objPackageModel.SenderModel.prefecture
                                                    rowData(ChumonZColumnIndex.City) = objPackageModel.SenderModel.city
                                                    rowData(ChumonZColumnIndex.Tyoiki) = objPackageModel.SenderModel.subAddress
                                                    rowData(ChumonZColumnIndex.Tel1) = objPackageModel.SenderModel.phoneNumber1
                                                    rowData(ChumonZColumnIndex.Tel2) = objPackageModel.SenderModel.phoneNumber2
                                                    rowData(ChumonZColumnIndex.Tel3) = objPackageModel.SenderModel.phoneNumber3
                                                    '配送指定時間を取得
                                                    SetDeliYmdTime(orderModel, deliYmd, deliTime)
                                                    ' Delivery date and time come from the order, not
                                                    ' the package, so every destination of an order gets
                                                    ' the same requested values.
                                                    rowData(ChumonZColumnIndex.HDeliYmd) = deliYmd
                                                    rowData(ChumonZColumnIndex.HDeliTime) = deliTime

                                                    '発送先をコピーのチェックがOnのとき
                                                    If chkCopyDeli.IsChecked = True Then
                                                        ' With the copy option on, the requested date and
                                                        ' time are also written to the actual delivery
                                                        ' columns; otherwise those columns stay empty.
                                                        rowData(ChumonZColumnIndex.DeliYmd) = deliYmd
                                                        rowData(ChumonZColumnIndex.DeliTime) = deliTime
                                                    Else
                                                        rowData(ChumonZColumnIndex.DeliYmd) = String.Empty
                                                        rowData(ChumonZColumnIndex.DeliTime) = String.Empty
                                                    End If
                                                    soufuTable.Rows.Add(rowData)
                                                End If

                                                ' Every item line points to the destination number
                                                ' found for its package, including a package that
                                                ' reused an earlier destination.
                                                For Each objItemModel As RMS.Response.ItemModel In objPackageModel.ItemModelList
                                                    detailCount += 1S
                                                    ' The selected choice text is split into two
                                                    ' variation strings, stored as color and size.
                                                    ParseVariation(objItemModel.selectedChoice, variation1, variation2)

                                                    rowData = detailTable.NewRow
                                                    rowData(ChumonDColumnIndex.OrderNo) = orderno
                                                    rowData(ChumonDColumnIndex.ItemNo) = detailCount
                                                    ' Item number is preferred over item ID; when both
                                                    ' are blank the column stays DBNull.
                                                    If Not String.IsNullOrWhiteSpace(objItemModel.itemNumber) Then
                                                        rowData(ChumonDColumnIndex.ItemId) = StringLib.CutString(objItemModel.itemNumber, 30)
                                                    ElseIf Not String.IsNullOrWhiteSpace(objItemModel.itemId) Then
                                                        rowData(ChumonDColumnIndex.ItemId) = StringLib.CutString(objItemModel.itemId, 30)
                                                    End If

                                                    rowData(ChumonDColumnIndex.ItemMei) = StringLib.CutString(objItemModel.itemName, 50)
                                                    ' Unit price and line total are first taken from the
                                                    ' pre-tax price and are then replaced below by the
                                                    ' tax-included price. Only the second pair reaches
                                                    ' the database.
                                                    rowData(ChumonDColumnIndex.ItemTanka) = StringLib.EmptyToZeroD(objItemModel.price)
                                                    rowData(ChumonDColumnIndex.ItemQty) = StringLib.EmptyToZeroD(objItemModel.units)
                                                    rowData(ChumonDColumnIndex.ItemPrice) = StringLib.EmptyToZeroD(objItemModel.price) * StringLib.EmptyToZeroD(objItemModel.units)
                                                    rowData(ChumonDColumnIndex.ItemColor) = variation1
                                                    rowData(ChumonDColumnIndex.ItemSize) = variation2
                                                    rowData(ChumonDColumnIndex.ItemSoufuNo) = soufuNo
                                                    rowData(ChumonDColumnIndex.ItemRecNo) = objPackageModel.basketId
                                                    ' Tax class is fixed at 2 for every imported line.
                                                    rowData(ChumonDColumnIndex.ItemTax) = 2
                                                    ' Reduced class and percentage come from the item's
                                                    ' own rate. A rate of 0.08 gives TaxRate 8, and
                                                    ' class 1 when the order date is on or after the
                                                    ' cutoff checked in ConvertRedcuedKbn.
                                                    rowData(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orderModel.orderDatetime, StringLib.EmptyToZeroD(objItemModel.taxRate))
                                                    rowData(ChumonDColumnIndex.TaxRate) = StringLib.EmptyToZeroD(objItemModel.taxRate) * 100
                                                    rowData(ChumonDColumnIndex.ItemTanka) = StringLib.EmptyToZeroD(objItemModel.priceTaxIncl)
                                                    ' Example: a tax-included unit price of 1100 and 2
                                                    ' units give a line total of 2200.
                                                    rowData(ChumonDColumnIndex.ItemPrice) = StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemTanka).ToString) * StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemQty).ToString)
                                                    ' 0 marks a goods line; the write loop puts goods
                                                    ' lines before wrapping lines.
                                                    rowData(ChumonDColumnIndex.WrappingFlg) = 0
                                                    detailTable.Rows.Add(rowData)

                                                Next
                                            Next
                                            'ギフトラッピング
                                            If Not orderModel.WrappingModel1 Is Nothing Then
                                                If StringLib.EmptyToZeroD(orderModel.WrappingModel1.price) <> Decimal.Zero Then                                      'ラッピング代が0でない場合
                                                    detailCount += 1S
                                                    rowData = detailTable.NewRow
                                                    rowData(ChumonDColumnIndex.OrderNo) = orderno                                                       '注文番号
                                                    rowData(ChumonDColumnIndex.ItemNo) = detailCount                                                    '項目
                                                    rowData(ChumonDColumnIndex.ItemId) = "wrapping"                                                     '商品番号
                                                    ' The line name falls back from the wrapping name to
                                                    ' its title, and then to a fixed wrapping-paper
                                                    ' label.
                                                    If Not String.IsNullOrWhiteSpace(orderModel.WrappingModel1.name) Then
                                                        rowData(ChumonDColumnIndex.ItemMei) = StringLib.CutString(orderModel.WrappingModel1.name, 50)   '商品名
                                                    ElseIf Not String.IsNullOrWhiteSpace(orderModel.WrappingModel1.title) Then
                                                        rowData(ChumonDColumnIndex.ItemMei) = StringLib.CutString(orderModel.WrappingModel1.title, 50)  '商品名
                                                    Else
                                                        rowData(ChumonDColumnIndex.ItemMei) = "包装紙"
                                                    End If
                                                    rowData(ChumonDColumnIndex.ItemQty) = Decimal.One                                                   '数量
                                                    rowData(ChumonDColumnIndex.ItemColor) = String.Empty                                                '商品色
                                                    rowData(ChumonDColumnIndex.ItemSize) = String.Empty                                                 '商品サイズ
                                                    rowData(ChumonDColumnIndex.ItemSoufuNo) = soufuNo                                                   '送り先No.
                                                    rowData(ChumonDColumnIndex.ItemRecNo) = String.Empty                                                'かご内ID
                                                    rowData(ChumonDColumnIndex.ItemTax) = 2                                                             '税区分
                                                    rowData(ChumonDColumnIndex.TaxRate) = StringLib.EmptyToZeroD(orderModel.WrappingModel1.taxRate) * 100   '税率
                                                    rowData(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orderModel.orderDatetime, StringLib.EmptyToZeroD(orderModel.WrappingModel1.taxRate))  '請求税率区分
                                                    ' Unit price is the wrapping price, plus its tax
                                                    ' amount unless includeTaxFlag is "1". Quantity is
                                                    ' fixed at 1, so the line total equals the unit
                                                    ' price.
                                                    rowData(ChumonDColumnIndex.ItemTanka) = ChangeTaxIncludeTanka(orderModel.WrappingModel1.price, orderModel.WrappingModel1.includeTaxFlag, orderModel.WrappingModel1.taxPrice)
                                                    rowData(ChumonDColumnIndex.ItemPrice) = StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemTanka).ToString) * StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemQty).ToString)
                                                    ' Flag 1 marks the first wrapping and flag 2 the
                                                    ' second; the write loop sorts on this flag.
                                                    rowData(ChumonDColumnIndex.WrappingFlg) = 1
                                                    detailTable.Rows.Add(rowData)
                                                End If
                                            End If

                                            ' The second wrapping follows the same rules as the
                                            ' first and is numbered after it when both are
                                            ' present.
                                            If Not orderModel.WrappingModel2 Is Nothing Then
                                                If StringLib.EmptyToZeroD(orderModel.WrappingModel2.price) <> Decimal.Zero Then
                                                    detailCount += 1S
                                                    rowData = detailTable.NewRow
                                                    rowData(ChumonDColumnIndex.OrderNo) = orderno
                                                    rowData(ChumonDColumnIndex.ItemNo) = detailCount
                                                    rowData(ChumonDColumnIndex.ItemId) = "wrapping"
                                                    If Not String.IsNullOrWhiteSpace(orderModel.WrappingModel2.name) Then
                                                        rowData(ChumonDColumnIndex.ItemMei) = StringLib.CutString(orderModel.WrappingModel2.name, 50)
                                                    ElseIf Not String.IsNullOrWhiteSpace(orderModel.WrappingModel2.title) Then
                                                        rowData(ChumonDColumnIndex.ItemMei) = StringLib.CutString(orderModel.WrappingModel2.title, 50)
                                                    Else
                                                        rowData(ChumonDColumnIndex.ItemMei) = "包装紙"
                                                    End If
                                                    rowData(ChumonDColumnIndex.ItemQty) = Decimal.One
                                                    rowData(ChumonDColumnIndex.ItemColor) = String.Empty
                                                    rowData(ChumonDColumnIndex.ItemSize) = String.Empty
                                                    rowData(ChumonDColumnIndex.ItemSoufuNo) = soufuNo
                                                    rowData(ChumonDColumnIndex.ItemRecNo) = String.Empty
                                                    rowData(ChumonDColumnIndex.ItemTax) = 2
                                                    rowData(ChumonDColumnIndex.TaxRate) = StringLib.EmptyToZeroD(orderModel.WrappingModel2.taxRate) * 100
                                                    rowData(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orderModel.orderDatetime, StringLib.EmptyToZeroD(orderModel.WrappingModel2.taxRate))
                                                    rowData(ChumonDColumnIndex.ItemTanka) = ChangeTaxIncludeTanka(orderModel.WrappingModel2.price, orderModel.WrappingModel2.includeTaxFlag, orderModel.WrappingModel2.taxPrice)
                                                    rowData(ChumonDColumnIndex.ItemPrice) = StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemTanka).ToString) * StringLib.EmptyToZeroD(rowData(ChumonDColumnIndex.ItemQty).ToString)
                                                    rowData(ChumonDColumnIndex.WrappingFlg) = 2
                                                    detailTable.Rows.Add(rowData)
                                                End If
                                            End If

                                        End If
                                    End If
                                Next
                            End If
                            ' Removes the numbers just requested; this runs whether or not the
                            ' response was Nothing.
                            workOrderNumberList.RemoveRange(0, removedCount)
                        Loop

                        'データベースに書き込む
                        Dim chumonView As New DataView(chumonTable)
                        ' Headers are written in ascending ORDERDATETIME, then ORDERNO. Both
                        ' columns are strings, so the order is the text order of the raw API
                        ' timestamps.
                        chumonView.Sort = "ORDERDATETIME, ORDERNO"

                        'パラメータ作成
                        Dim chumonParams() As Database.Parameter = Nothing
                        ' Each Make...SQLParams call returns one insert statement and one
                        ' parameter array. The array is reused and refilled by enum position for
                        ' every row.
                        Dim chumonSQL As String = String.Empty
                        MakeChumonSQLParams(chumonSQL, chumonParams)
                        Dim chumonZParams() As Database.Parameter = Nothing
                        Dim chumonZSQL As String = String.Empty
                        MakeChumonZSQLParams(chumonZSQL, chumonZParams)
                        Dim chumonDParams() As Database.Parameter = Nothing
                        Dim chumonDSQL As String = String.Empty
                        MakeChumonDSQLParams(chumonDSQL, chumonDParams)
                        Dim chumonTParams() As Database.Parameter = Nothing
                        Dim chumonTSQL As String = String.Empty
                        MakeChumonTSQLParams(chumonTSQL, chumonTParams)

                        ' Line number written to CHUMON_D; it is renumbered for each order after
                        ' sorting.
                        Dim detailNo As Integer = 0

                        ' For each staged header, the header insert must run before GetNewId, and
                        ' GetNewId before the child inserts, because the child rows carry the
                        ' header's identity as their ID.
                        For Each chumonRow As DataRowView In chumonView
                            rowData = chumonRow.Row
                            '受注データ書き出し
                            ClearParameters(chumonParams)
                            ' Every parameter is reset to DBNull before being filled, so a value
                            ' left unset for this row cannot carry over from the previous order.
                            chumonParams(ChumonParamIndex.ShopId).Value = CStr(cboShopId.SelectedValue)
                            chumonParams(ChumonParamIndex.OrderNo).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.OrderNo).ToString)
                            chumonParams(ChumonParamIndex.OrderDate).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.OrderDate).ToString)
                            chumonParams(ChumonParamIndex.Simei).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Simei).ToString)
                            chumonParams(ChumonParamIndex.SimeiKana).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.SimeiKana).ToString)
                            chumonParams(ChumonParamIndex.Email).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Email).ToString)
                            chumonParams(ChumonParamIndex.Yubin).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Yubin).ToString)
                            chumonParams(ChumonParamIndex.Jusyo).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Jusyo).ToString)
                            chumonParams(ChumonParamIndex.Tel).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Tel).ToString)
                            chumonParams(ChumonParamIndex.Payment).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Payment).ToString)
                            chumonParams(ChumonParamIndex.Iken).Value = StringLib.NullToEmpty(rowData(ChumonColumnIndex.Iken).ToString)
                            chumonParams(ChumonParamIndex.ItemGaku).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.ItemGaku).ToString)
                            chumonParams(ChumonParamIndex.Shipping).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Shipping).ToString)
                            chumonParams(ChumonParamIndex.Handling).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Handling).ToString)
                            chumonParams(ChumonParamIndex.UsePoint).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.UsePoint).ToString)
                            chumonParams(ChumonParamIndex.SeiGaku).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.SeiGaku).ToString)
                            chumonParams(ChumonParamIndex.Coupon).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Coupon).ToString)
                            chumonParams(ChumonParamIndex.Tax).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Tax).ToString)
                            chumonParams(ChumonParamIndex.UsePoint8).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.UsePoint8).ToString)
                            chumonParams(ChumonParamIndex.UsePoint10).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.UsePoint10).ToString)
                            chumonParams(ChumonParamIndex.Coupon8).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Coupon8).ToString)
                            chumonParams(ChumonParamIndex.Coupon10).Value = StringLib.EmptyToZeroD(rowData(ChumonColumnIndex.Coupon10).ToString)

                            ' Straight after this insert, GetNewId reads @@IDENTITY to get the
                            ' generated header ID. Another identity-producing insert placed
                            ' between the two would change the value read.
                            _db.Execute(chumonSQL, chumonParams)
                            'IDカラム取得のため
                            detailId = GetNewId()

                            '送付先書き出し
                            For Each soufuRow As DataRow In (From s As DataRow In soufuTable Where s.Field(Of String)("ORDERNO") = StringLib.NullToEmpty(rowData(ChumonColumnIndex.OrderNo).ToString) _
                                                                                                          Order By s.Field(Of Integer)("SOUFNO") _
                                                                                                          Select s)

                                ' The destinations of this order are written in SOUFNO order.
                                ' Staged columns 2 to 6 give name, postal code, address, phone and
                                ' noshi.
                                ClearParameters(chumonZParams)
                                chumonZParams(ChumonZParamIndex.ID).Value = detailId
                                chumonZParams(ChumonZParamIndex.SoufuNo).Value = StringLib.EmptyToZeroI(soufuRow.Item(1).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuSimei).Value = StringLib.NullToEmpty(soufuRow.Item(2).ToString)   '名前表示用画面データを送ってもらうパターンと指定名を送ってもらうパターンがある
                                chumonZParams(ChumonZParamIndex.SoufuYubin).Value = StringLib.NullToEmpty(soufuRow.Item(3).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuJusyo).Value = StringLib.NullToEmpty(soufuRow.Item(4).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuTel).Value = StringLib.NullToEmpty(soufuRow.Item(5).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuNoshiText).Value = StringLib.NullToEmpty(soufuRow.Item(6).ToString)
                                ' Column 18 is the requested date and 17 the requested time; 20
                                ' and 19 are the actual date and time, matching
                                ' ChumonZColumnIndex.
                                chumonZParams(ChumonZParamIndex.SoufuHDeliDate).Value = StringLib.NullToEmpty(soufuRow.Item(18).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuHDeliTime).Value = StringLib.NullToEmpty(soufuRow.Item(17).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuDeliDate).Value = StringLib.NullToEmpty(soufuRow.Item(20).ToString)
                                chumonZParams(ChumonZParamIndex.SoufuDeliTime).Value = StringLib.NullToEmpty(soufuRow.Item(19).ToString)
                                _db.Execute(chumonZSQL, chumonZParams)
                            Next

                            '商品明細書き出し
                            detailNo = 0
                            ' Goods lines (flag 0) come first, then wrapping 1 and wrapping 2,
                            ' each group ordered by staged line number. detailNo then renumbers
                            ' them 1, 2, 3 without gaps.
                            For Each detailrow As DataRow In (From d As DataRow In detailTable Where d.Field(Of String)("ORDERNO") = StringLib.NullToEmpty(rowData(ChumonColumnIndex.OrderNo).ToString) _
                                                                                                         Order By d.Field(Of Integer)("WRAPPINGFLG"), d.Field(Of Integer)("ITEMNO") _
                                                                                                         Select d)
                                detailNo += 1
                                ClearParameters(chumonDParams)
                                chumonDParams(ChumonDParamIndex.ID).Value = detailId
                                chumonDParams(ChumonDParamIndex.ItemNo).Value = detailNo
                                chumonDParams(ChumonDParamIndex.ItemId).Value = StringLib.NullToEmpty(detailrow.Item(2).ToString)
                                chumonDParams(ChumonDParamIndex.ItemMei).Value = StringLib.NullToEmpty(detailrow.Item(3).ToString)
                                chumonDParams(ChumonDParamIndex.ItemColor).Value = StringLib.NullToEmpty(detailrow.Item(7).ToString)
                                chumonDParams(ChumonDParamIndex.ItemSize).Value = StringLib.NullToEmpty(detailrow.Item(8).ToString)
                                ' Staged columns 4, 5 and 6 supply unit price, quantity and line
                                ' total; column 9 is the destination number and column 10 the
                                ' basket ID.
                                chumonDParams(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroD(detailrow.Item(4).ToString)
                                chumonDParams(ChumonDParamIndex.ItemQty).Value = StringLib.EmptyToZeroD(detailrow.Item(5).ToString)
                                chumonDParams(ChumonDParamIndex.ItemPrice).Value = StringLib.EmptyToZeroD(detailrow.Item(6).ToString)
                                chumonDParams(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroI(detailrow.Item(4).ToString)
                                chumonDParams(ChumonDParamIndex.ItemDestNo).Value = StringLib.EmptyToZeroI(detailrow.Item(9).ToString)
                                chumonDParams(ChumonDParamIndex.ItemRecNo).Value = StringLib.NullToEmpty(detailrow.Item(10).ToString)
                                ' Tax class, reduced class and percentage come from staged columns
                                ' 11, 12 and 13.
                                chumonDParams(ChumonDParamIndex.ItemTax).Value = StringLib.EmptyToZeroI(detailrow.Item(11).ToString)
                                chumonDParams(ChumonDParamIndex.ReducedKbn).Value = StringLib.EmptyToZeroI(detailrow.Item(12).ToString)
                                chumonDParams(ChumonDParamIndex.TaxRate).Value = StringLib.EmptyToZeroD(detailrow.Item(13).ToString)
                                _db.Execute(chumonDSQL, chumonDParams)
                            Next

                            '税金テーブル書き出し
                            For Each taxrow As DataRow In (From t As DataRow In taxTable Where t.Field(Of String)("ORDERNO") = StringLib.NullToEmpty(rowData(ChumonColumnIndex.OrderNo).ToString) _
                                                                                                                Select t)

                                ' The tax row staged for this order is written with the same
                                ' header ID as its destinations and lines.
                                ClearParameters(chumonTParams)
                                chumonTParams(ChumonTParamIndex.ID).Value = detailId
                                chumonTParams(ChumonTParamIndex.ZeiRate1).Value = StringLib.EmptyToZeroD(taxrow.Item(1).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate1Kin).Value = StringLib.EmptyToZeroD(taxrow.Item(2).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate1Zei).Value = StringLib.EmptyToZeroD(taxrow.Item(3).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate2).Value = StringLib.EmptyToZeroD(taxrow.Item(4).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate2Kin).Value = StringLib.EmptyToZeroD(taxrow.Item(5).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate2Zei).Value = StringLib.EmptyToZeroD(taxrow.Item(6).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate3).Value = StringLib.EmptyToZeroD(taxrow.Item(7).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate3Kin).Value = StringLib.EmptyToZeroD(taxrow.Item(8).ToString)
                                chumonTParams(ChumonTParamIndex.ZeiRate3Zei).Value = StringLib.EmptyToZeroD(taxrow.Item(9).ToString)
                                _db.Execute(chumonTSQL, chumonTParams)
                            Next
                        Next

                    End Using
                End Using
            End Using
            End Using
        End If
    End Sub

    ''' <summary>
    ''' 注文ヘッダーテーブルの作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeChumonTable() As DataTable
        ' Staging table for order headers; its column order must match ChumonColumnIndex. Money
        ' columns are Decimal and both date columns are text.
        Dim dt As New DataTable
        '列設定
        dt.Columns.Add("ORDERNO", GetType(String))
        dt.Columns.Add("ORDERDATE", GetType(String))
        dt.Columns.Add("SIMEI", GetType(String))
        dt.Columns.Add("SIMEIKANA", GetType(String))
        dt.Columns.Add("EMAIL", GetType(String))
        dt.Columns.Add("YUBIN", GetType(String))
        dt.Columns.Add("JUSYO", GetType(String))
        dt.Columns.Add("TEL", GetType(String))
        dt.Columns.Add("PAYMENT", GetType(String))
        dt.Columns.Add("IKEN", GetType(String))
        dt.Columns.Add("ITEMGAKU", GetType(Decimal))
        dt.Columns.Add("SHIPPING", GetType(Decimal))
        dt.Columns.Add("HANDLING", GetType(Decimal))
        dt.Columns.Add("USEPOINT", GetType(Decimal))
        dt.Columns.Add("SEIGAKU", GetType(Decimal))
        dt.Columns.Add("COUPON", GetType(Decimal))
        dt.Columns.Add("TAX", GetType(Decimal))
        dt.Columns.Add("ORDERDATETIME", GetType(String))
        dt.Columns.Add("USEPOINT8", GetType(Decimal))
        dt.Columns.Add("USEPOINT10", GetType(Decimal))
        dt.Columns.Add("COUPON8", GetType(Decimal))
        dt.Columns.Add("COUPON10", GetType(Decimal))

        Return dt
    End Function

    ''' <summary>
    ''' 注文送付先テーブルの作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeChumonZTable() As DataTable
        ' Staging table for destinations. The split name, address and phone columns serve
        ' GetSoufuNo matching, while the combined columns are the ones written out.
        Dim dt As New DataTable
        '列設定
        dt.Columns.Add("ORDERNO", GetType(String))
        dt.Columns.Add("SOUFNO", GetType(Integer))
        dt.Columns.Add("SIMEI", GetType(String))
        dt.Columns.Add("YUBIN", GetType(String))
        dt.Columns.Add("JUSYO", GetType(String))
        dt.Columns.Add("TEL", GetType(String))
        dt.Columns.Add("NOSHI", GetType(String))
        dt.Columns.Add("SIMEI_MYOJI", GetType(String))
        dt.Columns.Add("SIMEI_NAMAE", GetType(String))
        dt.Columns.Add("YUBIN1", GetType(String))
        dt.Columns.Add("YUBIN2", GetType(String))
        dt.Columns.Add("PREFECTURE", GetType(String))
        dt.Columns.Add("CITY", GetType(String))
        dt.Columns.Add("TYOIKI", GetType(String))
        dt.Columns.Add("TEL1", GetType(String))
        dt.Columns.Add("TEL2", GetType(String))
        dt.Columns.Add("TEL3", GetType(String))
        dt.Columns.Add("HDELITIME", GetType(String))
        dt.Columns.Add("HDELIYMD", GetType(String))
        dt.Columns.Add("DELITIME", GetType(String))
        dt.Columns.Add("DELIYMD", GetType(String))

        Return dt
    End Function

    ''' <summary>
    ''' 注文詳細テーブルの作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeChumonDTable() As DataTable
        ' Staging table for order lines, including wrapping lines; its column order must match
        ' ChumonDColumnIndex.
        Dim dt As New DataTable
        '列設定
        dt.Columns.Add("ORDERNO", GetType(String))
        dt.Columns.Add("ITEMNO", GetType(Integer))
        dt.Columns.Add("ITEMID", GetType(String))
        dt.Columns.Add("ITEMMEI", GetType(String))
        dt.Columns.Add("ITEMTANKA", GetType(Decimal))
        dt.Columns.Add("ITEMQTY", GetType(Decimal))
        dt.Columns.Add("ITEMPRICE", GetType(Decimal))
        dt.Columns.Add("ITEMCOLOR", GetType(String))
        dt.Columns.Add("ITEMSIZE", GetType(String))
        dt.Columns.Add("ITEMSOUFUNO", GetType(Integer))
        dt.Columns.Add("ITEMRECNO", GetType(String))
        dt.Columns.Add("ITEMTAX", GetType(Integer))
        dt.Columns.Add("REDUCEDKBN", GetType(Integer))
        dt.Columns.Add("TAXRATE", GetType(Decimal))
        dt.Columns.Add("WRAPPINGFLG", GetType(Integer))

        Return dt
    End Function

    ''' <summary>
    ''' 注文詳細テーブル(TAXRATE)の作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MakeChumonTTable() As DataTable
        ' Staging table for per-order tax splits. Rates are Decimal but the amount and tax columns
        ' are Integer, so the Decimal totals from ImportData are converted to Integer when
        ' assigned.
        Dim dt As New DataTable
        '列設定
        dt.Columns.Add("ORDERNO", GetType(String))
        dt.Columns.Add("ZEIRATE1", GetType(Decimal))
        dt.Columns.Add("ZEIRATE1KIN", GetType(Integer))
        dt.Columns.Add("ZEIRATE1ZEI", GetType(Integer))
        dt.Columns.Add("ZEIRATE2", GetType(Decimal))
        dt.Columns.Add("ZEIRATE2KIN", GetType(Integer))
        dt.Columns.Add("ZEIRATE2ZEI", GetType(Integer))
        dt.Columns.Add("ZEIRATE3", GetType(Decimal))
        dt.Columns.Add("ZEIRATE3KIN", GetType(Integer))
        dt.Columns.Add("ZEIRATE3ZEI", GetType(Integer))

        Return dt
    End Function

    ''' <summary>
    ''' 送付先No.取得
    ''' </summary>
    ''' <param name="soufuTable"></param>
    ''' <param name="orderno"></param>
    ''' <param name="simei_myoji"></param>
    ''' <param name="simei_namae"></param>
    ''' <param name="yubin1"></param>
    ''' <param name="yubin2"></param>
    ''' <param name="prefecture"></param>
    ''' <param name="city"></param>
    ''' <param name="tyoiki"></param>
    ''' <param name="tel1"></param>
    ''' <param name="tel2"></param>
    ''' <param name="tel3"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetSoufuNo(ByRef soufuTable As DataTable, _
                                ByVal orderno As String, _
                                ByVal simei_myoji As String, _
                                ByVal simei_namae As String, _
                                ByVal yubin1 As String, _
                                ByVal yubin2 As String, _
                                ByVal prefecture As String, _
                                ByVal city As String, _
                                ByVal tyoiki As String, _
                                ByVal tel1 As String, _
                                ByVal tel2 As String, _
                                ByVal tel3 As String) As Integer

        ' Returns the SOUFNO of the first staged destination of this order whose ten split fields
        ' all equal the given ones, or -1 when none match. ImportData relies on -1 to create a new
        ' destination.
        Dim result As Integer = -1

        For Each row As DataRow In (From r As DataRow In soufuTable Where r.Field(Of String)("ORDERNO") = orderno _
                                                           AndAlso r.Field(Of String)("SIMEI_MYOJI") = simei_myoji _
                                                           AndAlso r.Field(Of String)("SIMEI_NAMAE") = simei_namae _
                                                           AndAlso r.Field(Of String)("YUBIN1") = yubin1 _
                                                           AndAlso r.Field(Of String)("YUBIN2") = yubin2 _
                                                           AndAlso r.Field(Of String)("PREFECTURE") = prefecture _
                                                           AndAlso r.Field(Of String)("CITY") = city _
                                                           AndAlso r.Field(Of String)("TYOIKI") = tyoiki _
                                                           AndAlso r.Field(Of String)("TEL1") = tel1 _
                                                           AndAlso r.Field(Of String)("TEL2") = tel2 _
                                                           AndAlso r.Field(Of String)("TEL3") = tel3 _
                                             Select r)

            result = StringLib.EmptyToZeroI(row("SOUFNO").ToString)
            Exit For
        Next

        Return result

    End Function

    Private Function GetNewSoufuNo(ByRef soufuTable As DataTable, _
                                   ByVal orderno As String) As Integer

        ' Takes the highest SOUFNO staged for the order (the first row of a descending sort) and
        ' adds one; with none staged yet, the result is 1. Example: existing numbers 1 and 2 give
        ' 3.
        Dim soufuno As Integer = 0

        For Each row As DataRow In (From r As DataRow In soufuTable Where r.Field(Of String)("ORDERNO") = orderno _
                                             Order By r.Field(Of Integer)("SOUFNO") Descending _
                                             Select r)

            soufuno = StringLib.EmptyToZeroI(row("SOUFNO").ToString)
            Exit For
        Next

        Return soufuno + 1

    End Function

    Private Function AdjustOrderDate(ByVal value As String) As String
        '2015-04-12T09:39:34+09:00 (米国方式）のデータ用
        If value.IndexOf("T") > -1 Then
            ' An ISO-style timestamp such as yyyy-MM-ddThh:mm:ss+09:00 is cut at the first T,
            ' leaving only the date part.
            value = value.Substring(0, value.IndexOf("T"))
        End If

        Dim result As Date
        ' Hyphens become slashes before parsing. A parsable value is returned as yyyy/MM/dd;
        ' anything else is returned unchanged apart from the cut.
        If Date.TryParse(value.Replace("-", "/"), result) Then
            Return result.ToString("yyyy/MM/dd")
        Else
            Return value
        End If
    End Function

    ''' <summary>
    ''' Adds a single leading zero when the text does not already start with one. For example, "5"
    ''' gives "05" and "05" stays as it is.
    ''' </summary>
    Public Function AddZero(ByVal value As String) As String
        If Not value.StartsWith("0") Then
            Return "0" & value
        End If
        Return value
    End Function

    ''' <summary>
    ''' Splits the selected choice text into lines on LF, drops empty lines, and keeps what follows
    ''' the first colon of each line. The first line becomes variation1, and the rest are joined
    ''' with spaces into variation2. Example: "Color:Red", "Size:M" and "Length:Long" give "Red" and
    ''' "M Long". Both results are cut to 20.
    ''' </summary>
    Private Sub ParseVariation(ByVal value As String, ByRef variation1 As String, ByRef variation2 As String)

        ' Both outputs are cleared first, so a blank choice leaves color and size empty.
        variation1 = String.Empty
        variation2 = String.Empty

        If String.IsNullOrEmpty(value) Then
            Return
        End If

        Dim itemOption() As String = value.Split(New Char() {Chr(10)}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer
        For i = 0 To itemOption.GetUpperBound(0)
            If itemOption(i).IndexOf(":") > -1 Then
                itemOption(i) = itemOption(i).Substring(itemOption(i).IndexOf(":") + 1)
            End If
        Next
        variation1 = itemOption(0)
        For i = 1 To itemOption.GetUpperBound(0)
            ' Each later option is prefixed with a space, and the leading space is removed after
            ' the loop.
            variation2 &= " " & itemOption(i)
        Next
        If variation2.Length > 1 Then variation2 = variation2.Substring(1)

        variation1 = StringLib.CutString(variation1, 20)

        variation2 = StringLib.CutString(variation2, 20)

    End Sub

    ''' <summary>CHUMON のINSERT文と、ChumonParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON", ChumonSQL.RakutenChumon, sql, params)
    End Sub
    ''' <summary>CHUMON_Z のINSERT文と、ChumonZParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonZSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON_Z", ChumonSQL.RakutenChumonZ, sql, params)
    End Sub
    ''' <summary>CHUMON_D のINSERT文と、ChumonDParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonDSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON_D", ChumonSQL.RakutenChumonD, sql, params)
    End Sub
    ''' <summary>CHUMON_T のINSERT文と、ChumonTParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonTSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON_T", ChumonSQL.RakutenChumonT, sql, params)
    End Sub
    ''' <summary>
    ''' Sets every parameter value to DBNull, so the reused array starts empty for each row.
    ''' </summary>
    Private Sub ClearParameters(ByRef [params]() As Database.Parameter)
        '渡された配列の内容をdbnullクリアする
        For i As Integer = 0 To [params].GetUpperBound(0)
            [params](i).Value = DBNull.Value
        Next
    End Sub

    ''' <summary>
    ''' IDカラム取得のため
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetNewId() As Integer
        ' Reads @@IDENTITY, the last identity value generated on the connection, right after a
        ' header insert. The value goes through EmptyToZeroI, and the result stays 0 if no row
        ' comes back.
        Dim result As Integer = 0
        Dim strSQL As String = _
            <SQL>
			SELECT @@IDENTITY
		 </SQL>.Value.Trim.Replace(vbTab, " ")

        Using recset As DataTable = _db.Read(strSQL)
            If 0 < recset.Rows.Count Then
                result = StringLib.EmptyToZeroI(recset.Rows(0).Item(0).ToString)
            End If
        End Using

        Return result
    End Function

    ''' <summary>
    ''' Works out the requested delivery date and time for an order. The structured fields
    ''' (deliveryDate, shippingTerm) are used first. When they yield no time, or when neither field
    ''' exists, the remarks are parsed instead, but only if their first line is the bracketed
    ''' delivery header. Both outputs start empty and are cut to 22 and 12 characters at the end.
    ''' </summary>
    Private Sub SetDeliYmdTime(ByRef orderInfo As RMS.Response.OrderModel, ByRef deliYmd As String, ByRef deliTime As String)
        Dim deliTemp As String = String.Empty
        Dim deliTempArray() As String
        deliYmd = String.Empty
        deliTime = String.Empty

        ' When either structured field is present, only the time can come from the remarks; the
        ' date then comes from deliveryDate alone.
        If Not String.IsNullOrEmpty(orderInfo.deliveryDate) OrElse Not String.IsNullOrEmpty(orderInfo.shippingTerm) Then
            If Not String.IsNullOrEmpty(orderInfo.deliveryDate) Then
                ' The date is kept only if it parses as a date once hyphens become slashes.
                deliTemp = orderInfo.deliveryDate.Replace("-"c, "/"c)
                If IsDate(deliTemp) Then
                    deliYmd = deliTemp
                End If
            End If
            If Not String.IsNullOrEmpty(orderInfo.shippingTerm) Then
                deliTime = orderInfo.shippingTerm
                ' shippingTerm codes: 0 gives no time, 1 morning, 2 afternoon and 9 other. A 3- or
                ' 4-digit code is read as start and end hours: "914" pads to "0914" and becomes
                ' "09-14", and "1012" becomes "10-12". Any other value is kept as given.
                If String.Compare(deliTime, "0") = 0 Then
                    deliTime = String.Empty
                ElseIf String.Compare(deliTime, "1") = 0 Then
                    deliTime = "午前中"
                ElseIf String.Compare(deliTime, "2") = 0 Then
                    deliTime = "午後"
                ElseIf String.Compare(deliTime, "9") = 0 Then
                    deliTime = "その他"
                ElseIf 3 <= deliTime.Length AndAlso deliTime.Length <= 4 Then
                    deliTime = deliTime.PadLeft(4, "0"c)
                    deliTime = deliTime.Substring(0, 2) & "-" & deliTime.Substring(2)
                End If
            End If
            ' With no usable time, the remarks must start with the delivery header line and have a
            ' second line; otherwise the method returns with the time empty.
            If String.IsNullOrEmpty(deliTime) Then
                deliTemp = orderInfo.remarks
                If String.IsNullOrWhiteSpace(deliTemp) Then
                    Return
                End If

                Dim findIdx As Integer = 0
                deliTemp = deliTemp.Replace(vbCrLf, vbLf)
                deliTempArray = deliTemp.Split(vbLf)
                If String.Compare(deliTempArray(0), "[配送日時指定:]", True) <> 0 OrElse UBound(deliTempArray) < 1 Then Return
                deliTemp = deliTempArray(1)
                ' When the second line contains a '(' that is not its first character, the text
                ' from the last '(' onward is dropped.
                findIdx = deliTemp.LastIndexOf("("c)
                If 0 < findIdx Then
                    deliTemp = deliTemp.Substring(0, findIdx)
                End If
                deliTemp = deliTemp.Replace("-"c, "/"c)
                ' If the second line is a date, the time comes from the third line when there is
                ' one. If it is not a date, the second line itself is taken as the time.
                If IsDate(deliTemp) Then
                    If 2 <= UBound(deliTempArray) Then
                        deliTime = deliTempArray(2)
                    End If
                Else
                    deliTime = deliTempArray(1)
                End If
                ' A time line wrapped in square brackets is discarded.
                If deliTime.StartsWith("[") AndAlso deliTime.EndsWith("]") Then deliTime = String.Empty
            End If
        Else
            ' With no structured fields, both date and time come from the remarks, using the same
            ' header and parenthesis rules. Here a date found on the second line is also kept, and
            ' bracketed time lines are not discarded.
            deliTemp = orderInfo.remarks
            If String.IsNullOrWhiteSpace(deliTemp) Then
                Return
            End If

            Dim findIdx As Integer = 0
            deliTemp = deliTemp.Replace(vbCrLf, vbLf)
            deliTempArray = deliTemp.Split(vbLf)
            If String.Compare(deliTempArray(0), "[配送日時指定:]", True) <> 0 OrElse UBound(deliTempArray) < 1 Then Return
            deliTemp = deliTempArray(1)
            findIdx = deliTemp.LastIndexOf("("c)
            If 0 < findIdx Then
                deliTemp = deliTemp.Substring(0, findIdx)
            End If
            deliTemp = deliTemp.Replace("-"c, "/"c)
            If IsDate(deliTemp) Then
                deliYmd = deliTemp
                If 2 <= UBound(deliTempArray) Then
                    deliTime = deliTempArray(2)
                End If
            Else
                deliTime = deliTempArray(1)
            End If
        End If

        '配送日の文字数は22バイト、あとはゴミ
        If 22 < deliYmd.Length Then
            ' Length counts characters, so dates over 22 characters and times over 12 characters
            ' are cut.
            deliYmd = deliYmd.Substring(0, 22)
        End If

        '配送時間の文字数は12バイト、あとはゴミ
        If 12 < deliTime.Length Then
            deliTime = deliTime.Substring(0, 12)
        End If
    End Sub

    ''' <summary>
    ''' Rounds a tax amount according to the selected shop's Tax_calkbn: 0 rounds, 1 cuts down and 2
    ''' rounds up. Any other value returns the amount unchanged. _shop must be set before this is
    ''' called.
    ''' </summary>
    Private Function TaxRoundUpOff(ByVal value As Decimal) As Decimal
        Dim tweenTax As Decimal = value
        Select Case _shop.Tax_calkbn
            Case Is = 0         '四捨五入
                tweenTax = NumberLib.Round(tweenTax)
            Case Is = 1         '切り捨て
                tweenTax = NumberLib.RoundOff(tweenTax)
            Case Is = 2         '切り上げ
                tweenTax = NumberLib.RoundUp(tweenTax)
        End Select
        Return tweenTax
    End Function

#End Region
    ''' <summary>
    ''' ショップマスターより運賃区分・課税区分・消費税還元率・医薬品還元率を取得
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetShopInfo()
        ' Rebuilds the shop settings and the RMS settings from the combo's selected value, or from
        ' its typed text. The RMSApi is keyed by the loaded shop's own Shop_id.
        If _shop IsNot Nothing Then
            _shop = Nothing
        End If
        _shop = New Shop(_db, Me.GetComboBoxText(cboShopId))

        _rmsapi = New RMSApi(_db, _shop.Shop_id)
    End Sub

    ''' <summary>
    ''' ショップ選択時のデータ取得
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cboShopid_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShopId.SelectionChanged
        ' Ignores selection changes that leave nothing selected, so _shop and _rmsapi keep their
        ' last values.
        If cboShopId.SelectedIndex < 0 Then Exit Sub
        Call GetShopInfo()
    End Sub

    ''' <summary>
    ''' コンボボックスの選択または入力されている値を取得する
    ''' </summary>
    ''' <param name="cbo">コンボボックス</param>
    ''' <returns>選択または入力されている値</returns>
    ''' <remarks></remarks>
    Private Function GetComboBoxText(ByRef cbo As ComboBox) As String
        ' Uses SelectedValue when an item is selected and the typed text otherwise; Nothing
        ' becomes an empty string.
        Dim result As String = String.Empty
        If cbo.SelectedItem IsNot Nothing Then
            ' アイテム選択時
            result = StringLib.NullToEmpty(CType(cbo.SelectedValue, String))
        Else
            ' 直打時
            result = StringLib.NullToEmpty(cbo.Text)
        End If
        Return result
    End Function

#Region "重複チェック"
    ''' <summary>
    ''' Looks up CHUMON for a row with this shop ID and order number (the 電子決済受付No column), with
    ''' both values embedded through _db.Escape. Returns True when a row is found. Rows staged in
    ''' the current run are not consulted.
    ''' </summary>
    Private Function IsExist(ByVal orderid As String) As Boolean
        Dim result As Boolean
        Dim sql As String = _
            <SQL>
SELECT TOP 1
	[電子決済受付No]
FROM [CHUMON]
WHERE [ショップID] = '<%= _db.Escape(CStr(cboShopId.SelectedValue)) %>'
AND [電子決済受付No] = '<%= _db.Escape(orderid) %>'
							</SQL>.Value.Trim
        Using recset As DataTable = _db.Read(sql)
            If 0 < recset.Rows.Count Then
                result = True
            Else
                Return False
            End If
        End Using
        Return result
    End Function
#End Region

#Region "税込にデータ保証"
    ''' <summary>
    ''' The price is read with EmptyToZeroL, and the tax amount is added unless includeTaxFlag is
    ''' exactly "1". Example: 300, "0", 30 gives 330; 330, "1", 30 gives 330.
    ''' </summary>
    Private Function ChangeTaxIncludeTanka(ByVal price As String, ByVal includeTaxFlag As String, ByVal taxPrice As String) As Decimal
        Dim result As Decimal = 0
        result = StringLib.EmptyToZeroL(price)
        If Not (String.Compare(includeTaxFlag, "1") = 0) Then
            result += StringLib.EmptyToZeroD(taxPrice)
        End If
        Return result
    End Function
#End Region

#Region "軽減税率区分算出"
    ''' <summary>
    ''' 軽減税率区分算出
    ''' </summary>
    ''' <param name="orderDate"></param>
    ''' <param name="taxRate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConvertRedcuedKbn(ByRef orderDate As String, ByVal taxRate As Decimal) As Integer
        ' Returns 1 only when the adjusted order date is on or after the date literal in the
        ' condition and the rate is exactly 0.08; otherwise it returns 0. An order date that
        ' cannot be parsed throws from DateTime.Parse.
        Dim reducedKbn As Integer = 0
        If #10/1/2019# <= DateTime.Parse(AdjustOrderDate(orderDate)) AndAlso taxRate = 0.08D Then
            reducedKbn = 1
        End If
        Return reducedKbn
    End Function
#End Region

#Region "リクエスト/レスポンス出力"
    ''' <summary>
    ''' Appends one block to the log file in UTF-8, opening and closing the file on each call so
    ''' that each request and response is written out as it happens.
    ''' </summary>
    Private Sub OutputLog(ByVal value As String)
        Using writer As New System.IO.StreamWriter(logFilePath, True, System.Text.Encoding.UTF8)
            writer.WriteLine(value)
            writer.Flush()
            writer.Close()
        End Using
    End Sub
#End Region

#Region "商品の消費税軽減区分に基づき企業設定・軽減税率開始より算出"
    ''' <summary>
    ''' 商品の消費税軽減区分に基づき企業設定・軽減税率開始より算出
    ''' </summary>
    ''' <param name="itemId">商品ID</param>
    ''' <returns>消費税軽減区分</returns>
    ''' <remarks>RMSの情報にはない為、default値をセットする(applicationException防止)</remarks>
    Private Function GetDefaultReducedKbn(ByVal itemId As String) As Integer
        ' Looks up the item for the selected shop. A found item supplies its own reduced class; a
        ' missing one passes -1. Because the argument is an Integer, the call at the end goes to
        ' the Integer overload, which falls back to the shop default for -1.
        Dim result As Integer = 0
        Dim itemInfo As New Item(_db, CStr(cboShopId.SelectedValue), itemId)
        If Not String.IsNullOrEmpty(itemInfo.ItemId) Then
            result = itemInfo.ReducedKbn
        Else
            result = -1
        End If
        Return GetDefaultReducedKbn(result)
    End Function

    ''' <summary>
    ''' 企業設定・軽減税率開始より算出
    ''' </summary>
    ''' <param name="itemReducedKbn">商品登録より指定された軽減税率対象区分</param>
    ''' <returns>軽減税率対象区分</returns>
    ''' <remarks></remarks>
    Private Function GetDefaultReducedKbn(ByVal itemReducedKbn As Integer) As Integer
        'この時の軽減税率区分はショップに寄らないとり、まずは商品マスターの情報を採用
        Dim result As Integer = itemReducedKbn
        'nothingの時の一部分のデータのみupしてくる場合があるため
        '-1として取得できた場合グローバルな店舗設定の情報を取得する
        If itemReducedKbn = -1 Then
            '軽減対象がshop設定よりdefault
            result = _shop.ReducedKbn
        End If
        '1:対象商品の場合の表示にも2020/1/1は反映が必要
        If result = 1 AndAlso _zeiInfo.IsExistReduced = False Then
            ' A result of 1 is demoted to 0 when _zeiInfo.IsExistReduced is False. Example: item
            ' class -1 with shop default 1 and IsExistReduced False gives 0.
            result = 0
        End If

        Return result
    End Function
#End Region

    ''' <summary>
    ''' Applies the shared window scaling when the window's native source is created.
    ''' </summary>
    Private Sub ImportRakutenAPI_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SourceInitialized
        '縮尺対応
        CommonClass.WindowScale(Me)
    End Sub
End Class
