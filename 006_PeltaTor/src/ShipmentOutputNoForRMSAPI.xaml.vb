' Sends shipment tracking numbers from the local order database to the RMS order API. When the
' window loads, it fills the shop combo from SHOP, builds the fixed carrier table and restores the
' last shop used. Clicking output reads the shop's API credentials and queries CHUMON for orders
' in the chosen shipping-date range. For each order it fetches the remote order, then matches
' local CHUMON_Z shipping rows to the remote baskets through the CHUMON_D record numbers. It then
' posts each carrier and tracking number. Every API request and response is appended to a log file
' that is cleared each time the window opens.
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data

Partial Public Class ShipmentOutputNoForRMSAPI
    ''' <summary>送り状No運送会社データ管理クラス</summary>
    Private Class TransferData
        ''' <summary>
        ''' Holds the carrier code sent to the API. SetTransferList stores each entry under this
        ''' same value as its dictionary key.
        ''' </summary>
        Private _Code As String = String.Empty
        Property Code() As String
            Get
                Return _Code
            End Get
            Set(value As String)
                _Code = value
            End Set
        End Property
        ''' <summary>
        ''' Carrier display name sent alongside the code as DeliveryCompanyName.
        ''' </summary>
        Private _Name As String = String.Empty
        Property Name() As String
            Get
                Return _Name
            End Get
            Set(value As String)
                _Name = value
            End Set
        End Property
    End Class
    ''' <summary>データベース接続管理オブジェクト</summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' A new instance is built on every output click for the selected shop. It supplies the
    ''' ServiceSecret and LicenseKey that OutputData copies into the API client.
    ''' </summary>
    Private _rmsapi As RMSApi = Nothing
    ''' <summary>ショップID</summary>
    Private Const REG_KEY_SHOPID As String = "PrevShopIdForRMS"
    ''' <summary>ログファイル名</summary>
    Private Const LOGFILE_NAME As String = "rmsapishipping.log"
    ''' <summary>ログファイルパス</summary>
    Private logFilePath As String = String.Empty
    ''' <summary>送り状No運送会社データ</summary>
    Private _transferList As New Dictionary(Of String, ShipmentOutputNoForRMSAPI.TransferData)
    ''' <summary>コンストラクタ</summary>
    ''' <param name="db">データベース接続管理オブジェクト</param>
    ''' <remarks></remarks>
    Public Sub New(ByRef db As Database)

        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _db = db
    End Sub

#Region "[Windowイベント]"

    ''' <summary>
    ''' The order of these calls matters. The shop list must exist before InitialWindow selects an
    ''' item in it, and the carrier table must be filled before any output run calls
    ''' SearchTransferData.
    ''' </summary>
    Private Sub ShipmentOutputNoForRMSAPI_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
        '--------------------------------------------------------------------
        ' 機能      : フォームLoadイベント
        '
        ' 返り      : 
        '
        ' 機能説明  : 
        '
        ' 備考      : 
        '--------------------------------------------------------------------
        Call SetShopCombo()

        '送り状No運送会社データ初期化
        Call SetTransferList()

        '処理日時初期化
        Call InitialWindow()

        Return
    End Sub

    ''' <summary>
    ''' 初期表示
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub InitialWindow()
        ' Defaults to the first shop, which is SHOP_ID order. The saved shop below overrides this
        ' default when one is stored.
        If 0 < Me.cboShop_id.Items.Count Then
            Me.cboShop_id.SelectedIndex = 0
        End If

        '出荷日初期化
        Me.txtFrYmd.Text = DateTime.Now.ToString("yyyy/MM/dd")
        ' The To date copies the From date, so the default range covers today only. Both ends are
        ' inclusive in the OutputData query.
        Me.txtToYmd.Text = Me.txtFrYmd.Text

        '前回選択されていたショップのコンボを選択
        Try
            ' Reads the shop ID that btnOutput_Click saved after the last successful run. An empty
            ' result keeps the first-item default.
            Dim prevShopId As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, REG_KEY_SHOPID)
            If Not String.IsNullOrEmpty(prevShopId) Then
                Me.cboShop_id.SelectedValue = prevShopId
            End If
        Catch ex As Exception
            '例外が発生しても動作に影響はないため無視
        End Try

        'ログファイルパス設定
        Try
            ' Deleting the file here means the log only holds the API traffic of the current
            ' window session. OutputLog appends to this path from then on.
            Me.logFilePath = String.Format("{0}\{1}", Tortevex.Tsuhan.Common.Common.GetStartupPath, LOGFILE_NAME)
            If System.IO.File.Exists(Me.logFilePath) Then
                System.IO.File.Delete(Me.logFilePath)
            End If
        Catch ex As Exception
            '例外が発生しても動作に影響はないため無視
        End Try
    End Sub

    Private Sub SetShopCombo()
        ' WPF does not allow ItemsSource to be set while the Items collection holds entries, so
        ' the collection is emptied first.
        Me.cboShop_id.Items.Clear()

        Dim shopList As New List(Of ShopData)
        Dim sql As XElement = <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>
        ' The SQL is written as an XML literal for layout. Trimming it and turning tabs into
        ' spaces gives a single plain query string.
        Dim text As String = sql.Value.Trim.Replace(vbTab, " ")
        Using table As DataTable = _db.Read(text)
            For Each row As DataRow In table.Rows
                shopList.Add(New ShopData(StringLib.NullToEmpty(row("SHOP_ID").ToString), StringLib.NullToEmpty(row("SHOP_NAME").ToString)))
            Next
        End Using
        ' Each item must expose Name and ID, because the XAML binds DisplayMemberPath and
        ' SelectedValuePath to those names.
        Me.cboShop_id.ItemsSource = shopList

    End Sub

    Private Sub btnQuit_Click(sender As Object, e As RoutedEventArgs) Handles btnQuit.Click
        '--------------------------------------------------------------------
        ' 機能      : 終了
        '
        ' 返り      : 
        '
        ' 機能説明  : 
        '
        ' 備考      : 
        '--------------------------------------------------------------------
        Me.Close()
    End Sub

    ''' <summary>
    ''' The checks run in order: a shop must be selected, then both dates must be present, then the
    ''' shop's credentials must exist. Only after all three pass does the long-running upload start.
    ''' </summary>
    Private Sub btnOutput_Click(sender As Object, e As RoutedEventArgs) Handles btnOutput.Click
        '--------------------------------------------------------------------
        ' 機能      : 送り状No処理
        '
        ' 返り      : 
        '
        ' 機能説明  : 
        '
        ' 備考      : 
        '--------------------------------------------------------------------
        'ショップＩＤが入力されていない場合はメッセージを表示
        If Me.cboShop_id.SelectedIndex < 0 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        '出荷日が入力されていない場合はメッセージを表示
        If String.IsNullOrEmpty(Me.txtFrYmd.Text) OrElse String.IsNullOrEmpty(Me.txtToYmd.Text) Then
            MessageBoxEx.Show(Me, "出荷日範囲を指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' The shop ID comes from GetComboBoxText, which gives the selected ID and not the display
        ' name.
        Me._rmsapi = New RMSApi(Me._db, Me.GetComboBoxText(Me.cboShop_id))
        If String.IsNullOrEmpty(Me._rmsapi.ServiceSecret) OrElse String.IsNullOrEmpty(Me._rmsapi.LicenseKey) Then
            MessageBoxEx.Show(Me, "楽天RMSのServiceSecretもしくはLicenseKeyが設定されていません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Exit Sub
        End If

        ' Shows the wait cursor during the upload. The Finally block restores it whether
        ' OutputData finishes or throws.
        Dim oldCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            Call Me.OutputData()
            ' The shop is saved only after OutputData returns without throwing, so a failed run
            ' does not change the shop preselected next time.
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, Me.cboShop_id.SelectedValue, REG_KEY_SHOPID)
            MessageBoxEx.Show(Me, "登録しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Asterisk)
        Catch ae As ApplicationException
            MessageBoxEx.Show(Me, ae.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Catch ex As Exception
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = oldCursor
        End Try
    End Sub

#End Region

#Region "[処理関連]"

    ''' <summary>
    ''' Walks the matching CHUMON orders in ID order and handles them one at a time. Each order gets
    ''' a GetOrder call, its delivery entries are built from CHUMON_Z and CHUMON_D, and an
    ''' UpdateOrderShipping call posts them. Both API clients share one credential object and are
    ''' reused across orders, so their per-order state is reset at the top of each pass.
    ''' </summary>
    Private Sub OutputData()

        Dim sb As New Text.StringBuilder
        sb.Length = 0

        Dim common As New PeltaTor.RMS.Common
        common.ServiceSecret = Me._rmsapi.ServiceSecret
        common.LicenseKey = Me._rmsapi.LicenseKey

        Dim getOrder As New PeltaTor.RMS.GetOrder(common)
        Dim updateOrderShipping As New PeltaTor.RMS.UpdateOrderShipping(common)

        Dim getOrderResponse As PeltaTor.RMS.Response.GetOrderResponse = Nothing
        Dim orderModel As PeltaTor.RMS.Response.OrderModel = Nothing
        Dim deliveryInfoClass As PeltaTor.RMS.UpdateOrderShipping.DeliveryInfoClass = Nothing
        Dim basketList As List(Of PeltaTor.RMS.Request.BasketidModelClass) = Nothing
        ' The four callbacks give each API request and response a header line and append it to the
        ' run's log file through OutputLog.
        getOrder.OutputRequestFunc = Sub(request As String)
                                         Dim outLog As New Text.StringBuilder
                                         outLog.AppendLine("[Request]")
                                         outLog.AppendLine(request)
                                         OutputLog(outLog.ToString)
                                     End Sub
        getOrder.OutputResponseFunc = Sub(response As String)
                                          Dim outLog As New Text.StringBuilder
                                          outLog.AppendLine("[Response]")
                                          outLog.AppendLine(response)
                                          OutputLog(outLog.ToString)
                                      End Sub

        updateOrderShipping.OutputRequestFunc = Sub(request As String)
                                                    Dim outLog As New Text.StringBuilder
                                                    outLog.AppendLine("[Request]")
                                                    outLog.AppendLine(request)
                                                    OutputLog(outLog.ToString)
                                                End Sub
        updateOrderShipping.OutputResponseFunc = Sub(response As String)
                                                     Dim outLog As New Text.StringBuilder
                                                     outLog.AppendLine("[Response]")
                                                     outLog.AppendLine(response)
                                                     OutputLog(outLog.ToString)
                                                 End Sub
        ' Starts as today, but TryParse below overwrites it. On failure TryParse sets it to
        ' DateTime.MinValue, which is why the fallback assigns today explicitly instead of reusing
        ' this variable.
        Dim shippingDate As DateTime = DateTime.Now.Date
        Dim transferData As ShipmentOutputNoForRMSAPI.TransferData = Nothing
        Dim recNo As String = String.Empty
        '出荷データより対象データ抽出ＳＱＬ作成
        sb.Append("SELECT")
        sb.Append(" [電子決済受付No]")
        sb.Append(",[出荷日]")
        sb.Append(",[ID]")
        sb.Append(" FROM [CHUMON]")
        ' Dates are compared as the text typed in the boxes, with both bounds inclusive. The shop
        ' and the optional order number narrow the rows further.
        sb.AppendFormat(" WHERE [出荷日] >= '{0}'", Me._db.Escape(Me.txtFrYmd.Text))
        sb.AppendFormat(" AND [出荷日] <= '{0}'", Me._db.Escape(Me.txtToYmd.Text))
        sb.AppendFormat(" AND [ショップID] = '{0}'", Me._db.Escape(Me.GetComboBoxText(Me.cboShop_id)))
        If Not String.IsNullOrEmpty(Me.txtOrderNo.Text) Then
            sb.AppendFormat(" AND [電子決済受付No] = '{0}'", Me._db.Escape(Me.txtOrderNo.Text))
        End If
        sb.Append(" ORDER BY")
        sb.Append(" [ID]")
        Using tblData As DataTable = Me._db.Read(sb.ToString)
            For Each rowChumon As DataRow In tblData.Rows
                ' Orders with no order number cannot be looked up remotely, so they are skipped.
                If String.IsNullOrWhiteSpace(rowChumon("電子決済受付No").ToString()) Then
                    Continue For
                End If
                ' The list is cleared so that each request asks for exactly one order number.
                getOrder.OrderNumberList.Clear()
                getOrder.OrderNumberList.Add(StringLib.NullToEmpty(rowChumon("電子決済受付No").ToString))
                getOrderResponse = getOrder.Execute()

                ' Only the first message is checked. An invalid one throws, which ends the whole
                ' run and is shown by btnOutput_Click.
                If Not getOrderResponse Is Nothing AndAlso Not getOrderResponse.MessageModelList(0).IsValid() Then
                    Throw New ApplicationException(getOrderResponse.MessageModelList(0).message)
                End If

                If Not getOrderResponse Is Nothing AndAlso 0 < getOrderResponse.OrderModelList.Count Then
                    orderModel = getOrderResponse.OrderModelList(0)
                    ' Entries from the previous order are cleared so they are not posted again
                    ' under this order number.
                    updateOrderShipping.DeliveryInfo.Clear()
                    updateOrderShipping.OrderNo = orderModel.orderNumber
                    If DateTime.TryParse(rowChumon("出荷日").ToString(), shippingDate) Then
                        updateOrderShipping.ShippingDate = shippingDate.Date
                    Else
                        updateOrderShipping.ShippingDate = DateTime.Now.Date
                    End If


                    ' The StringBuilder is reused for the inner query. That works because the
                    ' outer query text was already sent to Read before the loop began.
                    sb.Length = 0
                    sb.Append("SELECT")
                    sb.Append(" [SOUF_NO]")
                    sb.Append(",[SOUF_TRANSFER]")
                    sb.Append(",[SOUF_TRANSFERNO]")
                    sb.Append(" FROM [CHUMON_Z]")
                    sb.AppendFormat(" WHERE [ID] = {0}", StringLib.EmptyToZeroI(rowChumon("ID").ToString))
                    sb.Append(" ORDER BY")
                    sb.Append(" [SOUF_NO]")
                    Using dtbl As DataTable = Me._db.Read(sb.ToString)
                        For Each drow As DataRow In dtbl.Rows
                            ' Turns each local shipping row (ID, SOUF_NO) into the record number
                            ' that is compared against the remote basket IDs.
                            recNo = Me.GetRecNo(StringLib.EmptyToZeroI(rowChumon("ID").ToString), StringLib.EmptyToZeroI(drow("SOUF_NO").ToString))
                            transferData = Me.SearchTransferData(StringLib.NullToEmpty(drow("SOUF_TRANSFER").ToString))
                            For Each packageModel In orderModel.PackageModelList
                                ' Both sides go through EmptyToZeroI, so the match is made on the
                                ' converted values and not on raw text. A shipping row with no
                                ' CHUMON_D record number yields an empty recNo, which converts as
                                ' well.
                                If (StringLib.EmptyToZeroI(recNo) = StringLib.EmptyToZeroI(packageModel.basketId)) Then
                                    deliveryInfoClass = New PeltaTor.RMS.UpdateOrderShipping.DeliveryInfoClass

                                    deliveryInfoClass.DeliveryCompany = transferData.Code
                                    deliveryInfoClass.DeliveryCompanyName = transferData.Name
                                    deliveryInfoClass.ShippingNumber = StringLib.NullToEmpty(drow("SOUF_TRANSFERNO").ToString)
                                    ' Entries are keyed by the converted basket ID. MakeBasketList
                                    ' then receives the remote order together with these entries.
                                    updateOrderShipping.DeliveryInfo.Add(StringLib.EmptyToZeroI(packageModel.basketId), deliveryInfoClass)
                                End If
                            Next
                        Next
                    End Using

                    basketList = updateOrderShipping.MakeBasketList(orderModel)
                    updateOrderShipping.Execute(basketList)
                End If
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Finds the first non-empty ITEM_RECNO, in ascending order, among the order's detail lines
    ''' sent to destination soufNo. Returns an empty string when no such line exists.
    ''' </summary>
    Private Function GetRecNo(ByVal id As Integer, ByVal soufNo As Integer) As String
        Dim retVal As String = String.Empty

        Dim sb As New System.Text.StringBuilder

        sb.Append("SELECT TOP(1)")
        sb.Append(" [ITEM_RECNO]")
        sb.Append(" FROM [CHUMON_D]")
        sb.AppendFormat(" WHERE [ID] = {0}", id)
        sb.AppendFormat(" AND [ITEM_DESTNO] = {0}", soufNo)
        sb.Append(" AND [ITEM_RECNO] <> ''")
        sb.Append(" ORDER BY")
        sb.Append(" [ITEM_RECNO]")
        Using dtbl As DataTable = Me._db.Read(sb.ToString)
            If 0 < dtbl.Rows.Count Then
                retVal = StringLib.NullToEmpty(dtbl.Rows(0).Item(0).ToString)
            End If
        End Using

        Return retVal
    End Function

    ''' <summary>
    ''' Opens the file in append mode with UTF-8 on every call, so each request or response is
    ''' written and closed before the next API call.
    ''' </summary>
    Private Sub OutputLog(value As String)
        Using sw As New IO.StreamWriter(Me.logFilePath, True, System.Text.Encoding.UTF8)
            sw.WriteLine(value)
            sw.Flush()
            sw.Close()
        End Using
    End Sub

#End Region
#Region "[その他]"
    ''' <summary>
    ''' 送り状No運送会社データ初期化処理
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetTransferList()
        ' Codes run from 1000 to 1027. SearchTransferData reads only these keys, and 1000 is its
        ' fallback for unrecognised carrier names.
        Me._transferList.Add("1000", New TransferData() With {.Code = "1000", .Name = "その他"})
        Me._transferList.Add("1001", New TransferData() With {.Code = "1001", .Name = "ヤマト運輸"})
        Me._transferList.Add("1002", New TransferData() With {.Code = "1002", .Name = "佐川急便"})
        Me._transferList.Add("1003", New TransferData() With {.Code = "1003", .Name = "日本郵便"})
        Me._transferList.Add("1004", New TransferData() With {.Code = "1004", .Name = "西濃運輸"})
        Me._transferList.Add("1005", New TransferData() With {.Code = "1005", .Name = "西部運輸"})
        Me._transferList.Add("1006", New TransferData() With {.Code = "1006", .Name = "福山通運"})
        Me._transferList.Add("1007", New TransferData() With {.Code = "1007", .Name = "名鉄運輸"})
        Me._transferList.Add("1008", New TransferData() With {.Code = "1008", .Name = "トナミ運輸"})
        Me._transferList.Add("1009", New TransferData() With {.Code = "1009", .Name = "第一貨物"})
        Me._transferList.Add("1010", New TransferData() With {.Code = "1010", .Name = "新潟運輸"})
        Me._transferList.Add("1011", New TransferData() With {.Code = "1011", .Name = "中越運送"})
        Me._transferList.Add("1012", New TransferData() With {.Code = "1012", .Name = "岡山県貨物運送"})
        Me._transferList.Add("1013", New TransferData() With {.Code = "1013", .Name = "久留米運送"})
        Me._transferList.Add("1014", New TransferData() With {.Code = "1014", .Name = "山陽自動車運送"})
        Me._transferList.Add("1015", New TransferData() With {.Code = "1015", .Name = "日本トラック"})
        Me._transferList.Add("1016", New TransferData() With {.Code = "1016", .Name = "エコ配"})
        Me._transferList.Add("1017", New TransferData() With {.Code = "1017", .Name = "EMS"})
        Me._transferList.Add("1018", New TransferData() With {.Code = "1018", .Name = "DHL"})
        Me._transferList.Add("1019", New TransferData() With {.Code = "1019", .Name = "FedEx"})
        Me._transferList.Add("1020", New TransferData() With {.Code = "1020", .Name = "UPS"})
        Me._transferList.Add("1021", New TransferData() With {.Code = "1021", .Name = "日本通運"})
        Me._transferList.Add("1022", New TransferData() With {.Code = "1022", .Name = "TNT"})
        Me._transferList.Add("1023", New TransferData() With {.Code = "1023", .Name = "OCS"})
        Me._transferList.Add("1024", New TransferData() With {.Code = "1024", .Name = "USPS"})
        Me._transferList.Add("1025", New TransferData() With {.Code = "1025", .Name = "SFエクスプレス"})
        Me._transferList.Add("1026", New TransferData() With {.Code = "1026", .Name = "Aramex"})
        Me._transferList.Add("1027", New TransferData() With {.Code = "1027", .Name = "SGHグローバル・ジャパン"})
    End Sub
    ''' <summary>
    ''' 送り状番号運送会社検索表示
    ''' </summary>
    ''' <param name="transferName">運送会社名</param>
    ''' <remarks></remarks>
    Private Function SearchTransferData(transferName As String) As ShipmentOutputNoForRMSAPI.TransferData
        '運送会社名より取得
        Dim ret As TransferData = Nothing

        'ヤマト運輸
        If 0 <= StringLib.IndexOfText(transferName, "ヤマト") OrElse 0 <= StringLib.IndexOfText(transferName, "クロネコ") Then
            ' Branches are checked top to bottom and the first match wins. For example, a name
            ' containing both the keyword checked for 1002 and the keyword checked for 1003 maps
            ' to 1002. Every branch, including the Else, reads a key added in SetTransferList, so
            ' callers always get an entry once the table is filled.
            ret = Me._transferList("1001")
            '佐川急便
        ElseIf 0 <= StringLib.IndexOfText(transferName, "佐川") Then
            ret = Me._transferList("1002")
            '日本郵便
        ElseIf 0 <= StringLib.IndexOfText(transferName, "郵便") OrElse 0 <= StringLib.IndexOfText(transferName, "ゆう") Then
            ret = Me._transferList("1003")
            '西濃運輸
        ElseIf 0 <= StringLib.IndexOfText(transferName, "西濃") OrElse 0 <= StringLib.IndexOfText(transferName, "カンガル") Then
            ret = Me._transferList("1004")
            '西部運輸
        ElseIf 0 <= StringLib.IndexOfText(transferName, "西武") Then
            ret = Me._transferList("1005")
            '福山通運
        ElseIf 0 <= StringLib.IndexOfText(transferName, "福山") Then
            ret = Me._transferList("1006")
            '名鉄運輸
        ElseIf 0 <= StringLib.IndexOfText(transferName, "名鉄") Then
            ret = Me._transferList("1007")
            'トナミ運輸
        ElseIf 0 <= StringLib.IndexOfText(transferName, "トナミ") Then
            ret = Me._transferList("1008")
            '第一貨物
        ElseIf 0 <= StringLib.IndexOfText(transferName, "第一貨物") Then
            ret = Me._transferList("1009")
            '新潟運輸
        ElseIf 0 <= StringLib.IndexOfText(transferName, "新潟") Then
            ret = Me._transferList("1010")
            '中越運送
        ElseIf 0 <= StringLib.IndexOfText(transferName, "中越") Then
            ret = Me._transferList("1011")
            '岡山県貨物運送
        ElseIf 0 <= StringLib.IndexOfText(transferName, "岡山県貨物") Then
            ret = Me._transferList("1012")
            '久留米運送
        ElseIf 0 <= StringLib.IndexOfText(transferName, "久留米") Then
            ret = Me._transferList("1013")
            '山陽自動車運送
        ElseIf 0 <= StringLib.IndexOfText(transferName, "山陽自動車") Then
            ret = Me._transferList("1014")
            '日本トラック
        ElseIf 0 = StringLib.CompareText(transferName, "日本トラック") Then
            ' Unlike the substring checks above, this and the other CompareText branches need the
            ' whole name to match. A longer name containing one of these words falls through to
            ' 1000.
            ret = Me._transferList("1015")
            'エコ配
        ElseIf 0 <= StringLib.IndexOfText(transferName, "エコ配") Then
            ret = Me._transferList("1016")
            'EMS
        ElseIf 0 = StringLib.CompareText(transferName, "EMS") Then
            ret = Me._transferList("1017")
            'DHL
        ElseIf 0 = StringLib.CompareText(transferName, "DHL") Then
            ret = Me._transferList("1018")
            'FedEx
        ElseIf 0 = StringLib.CompareText(transferName, "FedEx") Then
            ret = Me._transferList("1019")
            'UPS
        ElseIf 0 = StringLib.CompareText(transferName, "UPS") Then
            ret = Me._transferList("1020")
            '日本通運
        ElseIf 0 <= StringLib.IndexOfText(transferName, "日通") OrElse 0 <= StringLib.IndexOfText(transferName, "日本通運") Then
            ret = Me._transferList("1021")
            'TNT
        ElseIf 0 = StringLib.CompareText(transferName, "TNT") Then
            ret = Me._transferList("1022")
            'OCS
        ElseIf 0 = StringLib.CompareText(transferName, "OCS") Then
            ret = Me._transferList("1023")
            'USPS
        ElseIf 0 = StringLib.CompareText(transferName, "USPS") Then
            ret = Me._transferList("1024")
            'SFエクスプレス
        ElseIf 0 = StringLib.CompareText(transferName, "SFエクスプレス") Then
            ret = Me._transferList("1025")
            'Aramex
        ElseIf 0 = StringLib.CompareText(transferName, "Aramex") Then
            ret = Me._transferList("1026")
            'SGHグローバル・ジャパン
        ElseIf 0 = StringLib.CompareText(transferName, "SGHグローバル・ジャパン") Then
            ret = Me._transferList("1027")
        Else
            ret = Me._transferList("1000")
        End If

        Return ret
    End Function

    ''' <summary>
    ''' ComboBoxのTextメンバを取得する
    ''' </summary>
    ''' <param name="cbo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetComboBoxText(ByRef cbo As ComboBox) As String
        Dim ret As String = String.Empty
        If cbo.SelectedItem IsNot Nothing Then
            ' SelectedValue follows SelectedValuePath, so this returns the shop ID and not its
            ' name. With no selected item, whatever text is in the box is used instead.
            ret = StringLib.NullToEmpty(DirectCast(cbo.SelectedValue, String))
        Else
            ret = StringLib.NullToEmpty(cbo.Text)
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Applies CommonClass.WindowScale once the native window handle exists, before Loaded runs.
    ''' </summary>
    Private Sub ShipmentOutputNoForRMSAPI_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
        '--------------------------------------------------------------------
        ' 機能      : フォームSourceInitializeイベント
        '
        ' 返り      : 
        '
        ' 機能説明  : 
        '
        ' 備考      : 
        '--------------------------------------------------------------------
        Call CommonClass.WindowScale(Me)
    End Sub

#End Region

End Class
