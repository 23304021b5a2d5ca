Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Text
Imports System.Windows.Input
Imports Microsoft.Win32

''' <summary>
''' ImportWaumaCSV.xaml の相互作用ロジック(au Wowma! の注文CSVを CHUMON, CHUMON_Z, CHUMON_D に取り込む)。
''' CSVは1行が注文の明細1件で、注文の項目は明細ごとに繰り返される。同じ注文の明細は続いて並んでいること。
''' </summary>
Partial Public Class ImportWaumaCSV

    ''' <summary>
    ''' Settings key under RegNoSelect for the last folder a file was picked from.
    ''' </summary>
    Private Const WOWMA_INITDIR As String = "WowmaDir"
    ''' <summary>
    ''' Settings key under RegNoSelect for the shop of the last successful import.
    ''' </summary>
    Private Const WOWMA_SHOPID As String = "WowmaShop"

    ''' <summary>
    ''' Shared by every query in this window; btnImport_Click switches its Transaction flag around
    ''' ImportData.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Starting folder for the file dialog; Loaded fills it and btnRef_Click updates it.
    ''' </summary>
    Private csvDirPath As String = String.Empty

    Public Sub New(ByRef db As Database)
        InitializeComponent()
        _db = db
    End Sub

#Region "初期処理"
    Private Sub ImportWaumaCSV_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The combo must have its items before the saved shop can be selected.
        SetShopId()
        txtFile.Clear()
        Dim retStr As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, WOWMA_SHOPID)
        If String.IsNullOrEmpty(retStr) = False Then
            ' Any exception from restoring the saved shop is ignored, and the combo keeps its
            ' current selection.
            Try
                cboShopId.SelectedValue = retStr
            Catch
            End Try
        End If
        csvDirPath = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, WOWMA_INITDIR)
        ' Falls back to the desktop when nothing is saved or the saved folder no longer exists.
        If (String.IsNullOrEmpty(csvDirPath) OrElse Directory.Exists(csvDirPath) = False) Then
            csvDirPath = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If
    End Sub

    ' ショップ IDのコンボボックスセット
    Private Sub SetShopId()
        Dim shopList As New List(Of ShopData)
        Dim sql As String = <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>.Value.Trim().Replace(vbTab, " ")
        ' Shops are read in SHOP_ID order, and that is the order the combo lists them.
        Using dt As DataTable = _db.Read(sql)
            For Each row As DataRow In dt.Rows
                shopList.Add(New ShopData(StringLib.NullToEmpty(row("SHOP_ID").ToString()), StringLib.NullToEmpty(row("SHOP_NAME").ToString())))
            Next
        End Using
        cboShopId.ItemsSource = shopList
    End Sub
#End Region

#Region "ボタン処理"
    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnImport.Click
        ' No is the default button, so pressing Enter cancels the import.
        If MessageBoxEx.Show(Me, "取り込みますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then Exit Sub
        ' The entry checks run before the file checks. CheckValidCSV parses the file once, and
        ' ImportData parses it again.
        If CheckEntry() = False Then Exit Sub
        If CheckValidCSV() = False Then Exit Sub

        Dim normalCursor As Cursor = Me.Cursor
        ' The wait cursor is shown during the import, and Finally restores the saved cursor on
        ' success or failure.
        Me.Cursor = Cursors.Wait
        Try
            ' 1回の取込は1トランザクション。途中で例外になれば全件を取り消す
            _db.Transaction = True
            ' Every INSERT of the import runs inside the transaction opened on the line above.
            Dim cnt As Integer = ImportData()
            ' Transaction is set back to False only when ImportData returns without an exception;
            ' any exception goes straight to RollBack.
            _db.Transaction = False
            ' The shop is remembered only after a successful import.
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, CType(cboShopId.SelectedValue, String), WOWMA_SHOPID)

            ' The count is of new orders, not of CSV lines: an order with three detail lines
            ' counts as one.
            MessageBoxEx.Show(Me, cnt.ToString() & "件取り込みました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' Also undoes the orders written before the failing line.
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            Me.Cursor = normalCursor
        End Try
    End Sub

    Private Function CheckEntry() As Boolean
        ' A SelectedIndex of -1 means no shop is chosen.
        If cboShopId.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(cboShopId)
            Return False
        End If
        If String.IsNullOrEmpty(txtFile.Text) Then
            MessageBoxEx.Show(Me, "取込ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtFile)
            Return False
        End If
        Return True
    End Function

    Private Function CheckValidCSV() As Boolean
        ' This check runs here and not in CheckEntry, because the dialog's CheckFileExists does
        ' not cover a path typed in by hand.
        If File.Exists(txtFile.Text) = False Then
            MessageBoxEx.Show(Me, txtFile.Text & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtFile)
            Return False
        End If
        Dim csvIndex As New CSVIndexForWowma
        ' CSVIndexForWowma reads the file's header to find the column positions, and its IsValid
        ' decides whether the file is accepted.
        csvIndex.Parse(txtFile.Text)
        If csvIndex.IsValid = False Then
            MessageBoxEx.Show(Me, "取込ファイルが誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtFile)
            Return False
        End If
        Return True
    End Function

    Private Sub btnRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnRef.Click
        Dim dlg As New OpenFileDialog
        dlg.AddExtension = True
        dlg.CheckPathExists = True
        dlg.CheckFileExists = True
        ' The filter string lists CSV files first and all files second.
        dlg.Filter = "CSVファイル (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
        dlg.FilterIndex = 0
        dlg.InitialDirectory = csvDirPath
        dlg.Multiselect = False
        dlg.RestoreDirectory = True
        dlg.FileName = String.Empty
        dlg.Title = "取込ファイル"
        ' ShowDialog returns a Nullable(Of Boolean), so the comparison with True treats Nothing as
        ' a cancel.
        If dlg.ShowDialog(Me) = True Then
            txtFile.Text = dlg.FileName
            ' The chosen folder becomes the next starting folder and is saved to the settings
            ' right away, even if no import follows.
            csvDirPath = New FileInfo(dlg.FileName).DirectoryName
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, csvDirPath, WOWMA_INITDIR)
        End If
        Keyboard.Focus(txtFile)
    End Sub
#End Region

#Region "データ登録処理"
    ''' <summary>
    ''' 取込済(同じショップ、同じ注文番号)でない注文を登録し、その件数を返します。
    ''' </summary>
    Private Function ImportData() As Integer
        ' The column positions are parsed again from the same path that CheckValidCSV checked.
        Dim csvIndex As New CSVIndexForWowma
        csvIndex.Parse(txtFile.Text)

        Dim shopId As String = CType(cboShopId.SelectedValue, String)
        ' The shop is loaded once for its Tax_div, which is used for items the item master does
        ' not cover.
        Dim shopData As New Shop(_db, shopId)

        Dim sql As String = String.Empty
        Dim sqlChumonZ As String = String.Empty
        Dim sqlChumonD As String = String.Empty
        Dim chumonParams() As Database.Parameter = Nothing
        Dim chumonzParams() As Database.Parameter = Nothing
        Dim chumondParams() As Database.Parameter = Nothing
        ' 列の並びは Yahoo! の取込と同じ
        ChumonSQL.MakeInsertSQLParams("CHUMON", ChumonSQL.YahooChumon, sql, chumonParams)
        ' Each statement is built once, and its parameter array is refilled and reused for every
        ' row.
        ChumonSQL.MakeInsertSQLParams("CHUMON_Z", ChumonSQL.YahooChumonZ, sqlChumonZ, chumonzParams)
        ChumonSQL.MakeInsertSQLParams("CHUMON_D", ChumonSQL.YahooChumonD, sqlChumonD, chumondParams)

        ' Counts inserted orders; the rows of skipped orders add nothing.
        Dim result As Integer = 0
        ' Zero means the current order is not being written (already imported, or no ID obtained),
        ' and its detail rows are skipped.
        Dim newHID As Integer = 0
        ' Restarted at 0 for each inserted order, so ITEM_NO runs 1, 2, 3 … within an order.
        Dim itemNo As Integer = 0
        Dim nTaxKbn As Integer = 0
        Dim orderNo As String = String.Empty
        ' Starts as Nothing; String.Compare puts any string, even an empty one, after Nothing, so
        ' the first data row always starts a new order.
        Dim prevOrderNo As String = Nothing
        Dim csv As String() = Nothing

        ' The file is read as code page 932 (Shift_JIS).
        Using tParser As TextFieldParser = New TextFieldParser(txtFile.Text, Encoding.GetEncoding(932))
            tParser.TextFieldType = FieldType.Delimited
            tParser.Delimiters = New String() {","}
            tParser.HasFieldsEnclosedInQuotes = True
            ' Field values keep their spaces exactly as they are in the file.
            tParser.TrimWhiteSpace = False
            ' ヘッダー
            tParser.ReadFields()

            While (tParser.EndOfData = False)
                csv = tParser.ReadFields()
                ' The order number is cut to 30 characters before comparison, so two numbers that
                ' match in their first 30 characters count as one order.
                orderNo = StringLib.CutString(GetField(csv, csvIndex.OrderId), 30)
                ' 注文の最初の明細で注文と送付先を登録する。取込済の注文は明細も飛ばす
                If String.Compare(orderNo, prevOrderNo) <> 0 Then
                    prevOrderNo = orderNo
                    ' Reset before the existence check, so the rows of an already imported order
                    ' write no details.
                    newHID = 0
                    If IsExist(shopId, orderNo) = False Then
                        ' Cleared for each order so nothing from the previous order carries over.
                        ' 会社名, 所属 and 携帯フラグ are never set here and stay DBNull.
                        ClearParameters(chumonParams)
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "ショップID", shopId)
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "氏名", StringLib.CutString(GetField(csv, csvIndex.OrdererName), 50))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "氏名カナ", StringLib.CutString(GetField(csv, csvIndex.OrdererKana), 50))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "郵便番号", GetField(csv, csvIndex.OrdererZipCode))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "住所", StringLib.CutString(GetField(csv, csvIndex.OrdererAddress), 255))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "電話番号", StringLib.CutString(GetField(csv, csvIndex.OrdererPhoneNumber1), 14))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "メールアドレス", StringLib.CutString(GetField(csv, csvIndex.MailAddress), 255))
                        ' The order-level values come from the order's first row; the values
                        ' repeated on its later rows are not read.
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "受注日", AdjustOrderDate(GetField(csv, csvIndex.OrderDate)))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "商品代金", StringLib.EmptyToZeroD(GetField(csv, csvIndex.TotalItemPrice)))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "送料", StringLib.EmptyToZeroD(GetField(csv, csvIndex.PostagePrice)))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "決済手数料", StringLib.EmptyToZeroD(GetField(csv, csvIndex.ChargePrice)))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "ポイント利用", StringLib.EmptyToZeroD(GetField(csv, csvIndex.UsePoint)))
                        ' Math.Abs stores the coupon amount as a positive number, so -500 is
                        ' stored as 500.
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "クーポン利用", Math.Abs(StringLib.EmptyToZeroD(GetField(csv, csvIndex.CouponTotalPrice))))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "請求額", StringLib.EmptyToZeroD(GetField(csv, csvIndex.RequestPrice)))
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "支払方法", StringLib.CutString(GetField(csv, csvIndex.SettlementName), 50))
                        ' The same 30-character number checked by IsExist is stored, so a later
                        ' import of the file finds this order and skips it.
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "電子決済受付No", orderNo)
                        SetParam(chumonParams, ChumonSQL.YahooChumon, "意見", GetField(csv, csvIndex.UserComment))
                        _db.Execute(sql, chumonParams)
                        ' 注文の直後に取得する(他のINSERTを挟むと別のIDになる)
                        newHID = GetNewId()
                        ' Counted after the INSERT; an exception anywhere rolls back all orders,
                        ' whatever the count says.
                        result += 1

                        ClearParameters(chumonzParams)
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "ID", newHID)
                        ' Each order gets one destination, number 1; SOUF_COMPANY and
                        ' SOUF_DIVISION stay DBNull.
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_NO", 1)
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_SIMEI", StringLib.CutString(GetField(csv, csvIndex.SenderName), 50))
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_YUBIN", GetField(csv, csvIndex.SenderZipCode))
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_JUSYO", StringLib.CutString(GetField(csv, csvIndex.SenderAddress), 255))
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_TEL", StringLib.CutString(GetField(csv, csvIndex.SenderPhoneNumber1), 14))
                        ' The four gift fields are joined by CrLf and then cut to 255 characters.
                        ' Empty fields still leave their line breaks, so four empty fields give
                        ' three CrLf pairs.
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_NOSHITEXT", StringLib.CutString(GetField(csv, csvIndex.GiftWrappingType) + ControlChars.CrLf + GetField(csv, csvIndex.NoshiType) + ControlChars.CrLf + GetField(csv, csvIndex.NoshiPresenterName1) + ControlChars.CrLf + GetField(csv, csvIndex.GiftMessage), 255))
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_HDELIDATE", GetField(csv, csvIndex.DeliveryRequestDay))
                        SetParam(chumonzParams, ChumonSQL.YahooChumonZ, "SOUF_HDELITIME", GetField(csv, csvIndex.DeliveryRequestTime))
                        _db.Execute(sqlChumonZ, chumonzParams)
                        ' Reset only when an order is inserted; skipped orders never reach the
                        ' detail block.
                        itemNo = 0
                    End If
                End If

                If newHID <> 0 Then
                    ' Numbered in the CSV's row order within the order.
                    itemNo += 1
                    ClearParameters(chumondParams)
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ID", newHID)
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_NO", itemNo)
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_ID", StringLib.CutString(GetField(csv, csvIndex.ItemCode), 30))
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_MEI", StringLib.CutString(GetField(csv, csvIndex.ItemName), 50))
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_TANKA", StringLib.EmptyToZeroD(GetField(csv, csvIndex.ItemPrice)))
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_QTY", StringLib.EmptyToZeroD(GetField(csv, csvIndex.Unit)))
                    ' The line total is unit price times quantity, e.g. 1200 × 3 = 3600.
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_PRICE", StringLib.EmptyToZeroD(GetField(csv, csvIndex.ItemPrice)) * StringLib.EmptyToZeroD(GetField(csv, csvIndex.Unit)))
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_COLOR", StringLib.CutString(GetField(csv, csvIndex.ItemOption), 20))
                    ' Every line points to destination 1, the only CHUMON_Z row inserted for the
                    ' order.
                    SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_DESTNO", 1)
                    ' 商品マスタの税区分、無ければショップの税区分
                    If Item.GetTaxKbn(_db, shopId, StringLib.CutString(GetField(csv, csvIndex.ItemCode), 30), nTaxKbn) Then
                        ' Uses the tax class that GetTaxKbn left in nTaxKbn.
                        SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_TAX", nTaxKbn)
                    Else
                        SetParam(chumondParams, ChumonSQL.YahooChumonD, "ITEM_TAX", shopData.Tax_div)
                    End If
                    _db.Execute(sqlChumonD, chumondParams)
                End If
            End While
        End Using

        ' The number of new orders; the caller shows it after the transaction is turned off.
        Return result
    End Function

    ''' <summary>
    ''' CSVの項目(ヘッダーに無い項目は空文字)
    ''' </summary>
    Private Function GetField(ByRef csv As String(), ByVal index As Integer) As String
        If index < 0 Then
            Return String.Empty
        End If
        Return csv(index)
    End Function

    ''' <summary>
    ''' このショップに同じ注文番号の注文があるか
    ''' </summary>
    Private Function IsExist(ByVal shopId As String, ByVal orderNo As String) As Boolean
        ' The match is on shop and order number together, so the same number under another shop is
        ' still imported.
        Dim sql As String = "SELECT [ID] FROM [CHUMON] WHERE [ショップID] = @SHOP_ID AND [電子決済受付No] = @ORDERNO"
        Using dt As DataTable = _db.Read(sql, {New Database.Parameter("@SHOP_ID", Database.ParameterTypeKind.NVarchar, shopId),
                                              New Database.Parameter("@ORDERNO", Database.ParameterTypeKind.NVarchar, orderNo)})
            Return 0 < dt.Rows.Count
        End Using
    End Function

    ''' <summary>
    ''' columns(ChumonSQL の列一覧)で column の位置のパラメーターに値をセットします
    ''' </summary>
    Private Sub SetParam(ByRef params() As Database.Parameter, ByVal columns As String(), ByVal column As String, ByVal value As Object)
        ' A column name missing from the list makes IndexOf return -1, and the assignment throws,
        ' which rolls back the whole import.
        params(Array.IndexOf(columns, column)).Value = value
    End Sub

    Private Sub ClearParameters(ByRef params() As Database.Parameter)
        For index As Integer = 0 To params.GetUpperBound(0)
            ' Every slot goes back to DBNull, so columns left unset are inserted as NULL.
            params(index).Value = DBNull.Value
        Next
    End Sub

    ''' <summary>
    ''' 直前に登録した注文のID
    ''' </summary>
    Private Function GetNewId() As Integer
        ' @@IDENTITY gives the last identity value created on this connection, which is why the
        ' call must follow the CHUMON INSERT directly.
        Using dt As DataTable = _db.Read("SELECT @@IDENTITY")
            If 0 < dt.Rows.Count Then
                Return StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
            End If
        End Using
        ' Zero tells ImportData that no ID was obtained, and the order's detail rows are then
        ' skipped.
        Return 0
    End Function

    ''' <summary>
    ''' 注文日時を yyyy/MM/dd にする(日付にならなければそのまま)
    ''' </summary>
    Private Function AdjustOrderDate(ByVal value As String) As String
        Dim dt As DateTime
        ' TryParse follows the current culture; a parsed date-time keeps only its date, formatted
        ' as yyyy/MM/dd.
        If DateTime.TryParse(value, dt) Then
            Return dt.ToString("yyyy/MM/dd")
        End If
        ' Text that does not parse is stored unchanged in 受注日.
        Return value
    End Function
#End Region

    Private Sub ImportWaumaCSV_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' Scaling runs once the window has its native handle.
        CommonClass.WindowScale(Me)
    End Sub
End Class
