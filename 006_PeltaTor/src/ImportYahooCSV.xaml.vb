' Imports Yahoo order export CSV files into the CHUMON, CHUMON_Z and CHUMON_D tables for the shop
' chosen in the window. On load, the shop list is read from SHOP, and the last shop and CSV folder
' are restored from settings. The two browse buttons pick the order file and the item file and
' remember their folder. The import button asks for confirmation, checks the entries and CSV
' headers through CSVIndexForYahoo, then runs ImportData inside a database transaction that is
' rolled back on any exception. ImportData reads the order rows in reverse file order from a
' temporary copy. For each order it inserts one header row, one destination row and that order's
' item rows, and it deletes the copy afterwards.
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Microsoft.VisualBasic.FileIO
Imports System.Collections.Generic
Imports System.Data
Imports System.IO
Imports System.Text
Imports System.Windows
Imports System.Windows.Input
Imports System.Windows.Controls
Imports Microsoft.Win32

''' <summary>
''' ImportYahooCSV.xaml の相互作用ロジック
''' </summary>
Partial Public Class ImportYahooCSV

    ''' <summary>
    ''' Setting name under RegNoSelect that holds the folder of the last chosen CSV file; it is the
    ''' start folder for both file dialogs.
    ''' </summary>
    Private Const YAHOO_INITDIR As String = "YahooDir"
    ''' <summary>
    ''' Setting name under RegNoSelect that holds the shop ID of the last successful import.
    ''' </summary>
    Private Const YAHOO_SHOPID As String = "YahooShop"

    ''' <summary>
    ''' Shared with the caller; every read, insert, transaction switch and rollback in this window
    ''' goes through it.
    ''' </summary>
    Private _db As Database = Nothing
    ''' <summary>
    ''' Start folder for both open-file dialogs; InitialScreen sets it and each successful file
    ''' choice updates it.
    ''' </summary>
    Private csvDirPath As String = String.Empty

    Public Sub New(ByRef db As Database)
        InitializeComponent()
        ' The database must be stored before Loaded fires, because SetShopId reads from it during
        ' InitialScreen.
        _db = db
    End Sub

    Private Sub ImportYahooCSV_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles Me.Loaded
        ' The screen is filled only once the window has loaded, so the shop list and saved
        ' settings are read when it first shows.
        InitialScreen()
    End Sub


#Region "初期処理"
    Private Sub InitialScreen()
        ' The shop list must be filled before the saved shop ID is applied below, or there would
        ' be nothing to select.
        SetShopId()
        txtOrderFile.Clear()
        txtItemFile.Clear()
        Dim retStr As String
        retStr = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, YAHOO_SHOPID)
        If String.IsNullOrEmpty(retStr) = False Then
            Try
                ' Selects the saved shop if it can be matched; any exception from the selection is
                ' swallowed, so an unusable saved value just leaves no shop selected.
                cboShopId.SelectedValue = retStr
            Catch
            End Try
        End If
        csvDirPath = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, YAHOO_INITDIR)
        ' If no folder was saved, or the saved folder no longer exists, the dialogs start on the
        ' user's desktop instead.
        If (String.IsNullOrEmpty(csvDirPath) OrElse Directory.Exists(csvDirPath) = False) Then
            csvDirPath = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
        End If
    End Sub

    ' ショップ IDのコンボボックスセット
    Private Sub SetShopId()
        Dim sql As String
        Dim dt As DataTable
        Dim shopList As New List(Of ShopData)

        ' The Items collection is emptied before ItemsSource is assigned, because WPF refuses an
        ' ItemsSource while Items still holds entries.
        cboShopId.Items.Clear()

        Dim cSql = <SQL>
			<![CDATA[
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 ]]>
            </SQL>
        ' The XML literal keeps the SQL readable in source; its text is trimmed and tabs become
        ' spaces before it is run.
        sql = cSql.Value.Trim().Replace(vbTab, " ")
        dt = _db.Read(sql)
        Try
            For Each row As DataRow In dt.Rows
                ' Shops arrive ordered by SHOP_ID from the query, and each row becomes a ShopData
                ' item in that order.
                shopList.Add(New ShopData(StringLib.NullToEmpty(row("SHOP_ID").ToString()), StringLib.NullToEmpty(row("SHOP_NAME").ToString())))
            Next
        Finally
            ' The table is disposed even if building the list throws, and the combo box is bound
            ' only after a complete pass.
            If dt IsNot Nothing Then
                dt.Dispose()
                dt = Nothing
            End If
        End Try
        cboShopId.ItemsSource = shopList
    End Sub

#End Region

#Region "ボタン処理"

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnImport_Click(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnImport.Click
        ' Confirmation comes first; input and file checks run only after the user answers Yes, and
        ' No is the default button.
        If MessageBoxEx.Show(Me, "取り込みますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then Exit Sub
        If CheckEntry() = False Then Exit Sub
        If CheckValidCSV() = False Then Exit Sub

        Dim normalCursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.Wait
        Try
            ' Transaction is switched on before any insert and off only after ImportData finishes,
            ' so a failure midway reaches the Catch while it is still on.
            _db.Transaction = True
            ImportData()
            _db.Transaction = False
            ' The shop ID is saved only after a successful import, so a failed run does not change
            ' the remembered shop.
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, CType(cboShopId.SelectedValue, String), YAHOO_SHOPID)

            MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
        Catch ex As Exception
            ' Any exception from parsing or inserting rolls back the whole run, so no order from
            ' the file stays half written, and its message is shown to the user.
            _db.RollBack()
            MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
        Finally
            ' The cursor is restored in Finally, so it resets on both success and failure.
            Me.Cursor = normalCursor
        End Try
    End Sub

    ''' <summary>
    ''' Returns False at the first missing entry and moves focus there; the checks run in on-screen
    ''' order: shop, order file, item file.
    ''' </summary>
    Private Function CheckEntry() As Boolean
        If cboShopId.SelectedIndex = -1 Then
            MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(cboShopId)
            Return False
        End If

        If String.IsNullOrEmpty(txtOrderFile.Text) Then
            MessageBoxEx.Show(Me, "注文情報ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtOrderFile)
            Return False
        End If

        If String.IsNullOrEmpty(txtItemFile.Text) Then
            MessageBoxEx.Show(Me, "商品情報ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Exclamation)
            Keyboard.Focus(txtItemFile)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Checks that both files exist, then that each header matches the columns CSVIndexForYahoo
    ''' expects; the order file is checked before the item file, and focus moves to the first one
    ''' that fails.
    ''' </summary>
    Private Function CheckValidCSV() As Boolean
        ' ファイルの存在チェック
        If File.Exists(txtOrderFile.Text) = False Then
            MessageBoxEx.Show(Me, txtOrderFile.Text & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtOrderFile)
            Return False
        End If
        If File.Exists(txtItemFile.Text) = False Then
            MessageBoxEx.Show(Me, txtItemFile.Text & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtItemFile)
            Return False
        End If

        ' CSVファイルの内容チェック
        Dim csvIndex As New CSVIndexForYahoo
        csvIndex.ParseHeader(txtOrderFile.Text)
        If csvIndex.IsHeaderValid = False Then
            MessageBoxEx.Show(Me, "注文情報ファイルが誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtOrderFile)
            Return False
        End If
        csvIndex.ParseDetail(txtItemFile.Text)
        If csvIndex.IsDetailValid = False Then
            MessageBoxEx.Show(Me, "商品情報ファイルが誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
            Keyboard.Focus(txtItemFile)
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' Choosing a file fills the order file box and stores its folder both in settings and in
    ''' csvDirPath, so the next dialog of either kind opens there.
    ''' </summary>
    Private Sub btnOrderRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnOrderRef.Click
        Dim dlgYahoo As New OpenFileDialog

        dlgYahoo.AddExtension = True
        dlgYahoo.CheckPathExists = True
        dlgYahoo.CheckFileExists = True
        dlgYahoo.Filter = "CSVファイル (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
        dlgYahoo.FilterIndex = 0
        dlgYahoo.InitialDirectory = csvDirPath
        dlgYahoo.Multiselect = False
        dlgYahoo.ReadOnlyChecked = False
        dlgYahoo.RestoreDirectory = True
        dlgYahoo.ShowReadOnly = False
        ' Suggests the usual name of the order export file in the dialog.
        dlgYahoo.FileName = "default_all_orders.csv"
        dlgYahoo.Title = "注文情報ファイル"
        If dlgYahoo.ShowDialog(Me) = True Then
            txtOrderFile.Text = dlgYahoo.FileName
            Dim csvFileInfo As System.IO.FileInfo = New System.IO.FileInfo(dlgYahoo.FileName)
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, csvFileInfo.DirectoryName, YAHOO_INITDIR)
            csvDirPath = csvFileInfo.DirectoryName
        End If
        ' Focus returns to the order box whether the dialog was accepted or cancelled.
        Keyboard.Focus(txtOrderFile)
    End Sub

    ''' <summary>
    ''' Same as the order button, but for the item file box, and it suggests the item export file
    ''' name.
    ''' </summary>
    Private Sub btnItemRef_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnItemRef.Click
        Dim dlgYahoo As New OpenFileDialog

        dlgYahoo.AddExtension = True
        dlgYahoo.CheckPathExists = True
        dlgYahoo.CheckFileExists = True
        dlgYahoo.Filter = "CSVファイル (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
        dlgYahoo.FilterIndex = 0
        dlgYahoo.InitialDirectory = csvDirPath
        dlgYahoo.Multiselect = False
        dlgYahoo.ReadOnlyChecked = False
        dlgYahoo.RestoreDirectory = True
        dlgYahoo.ShowReadOnly = False
        dlgYahoo.FileName = "default_all_items.csv"
        dlgYahoo.Title = "商品情報ファイル"
        If dlgYahoo.ShowDialog(Me) = True Then
            txtItemFile.Text = dlgYahoo.FileName
            Dim csvFileInfo As System.IO.FileInfo = New System.IO.FileInfo(dlgYahoo.FileName)
            CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, csvFileInfo.DirectoryName, YAHOO_INITDIR)
            csvDirPath = csvFileInfo.DirectoryName
        End If
        Keyboard.Focus(txtItemFile)
    End Sub

#End Region

#Region "データ登録処理"
    Private Sub ImportData()
        ' Column positions are parsed again from both files rather than reused from CheckValidCSV,
        ' so they always match the files being imported.
        Dim csvIndex As New CSVIndexForYahoo
        csvIndex.ParseHeader(txtOrderFile.Text)
        csvIndex.ParseDetail(txtItemFile.Text)

        ' Supplies Tax_div, the tax class used when an item is not in the item master and for the
        ' gift wrap and discount lines.
        Dim currentShop As Shop = New Shop(_db, CType(cboShopId.SelectedValue, String))

        Dim sql As String = String.Empty
        Dim sqlChumonD As String = String.Empty
        Dim sqlChumonZ As String = String.Empty
        Dim chumonParams() As Database.Parameter = Nothing
        Dim chumondParams() As Database.Parameter = Nothing
        Dim chumonzParams() As Database.Parameter = Nothing

        ' The INSERT statements and parameter arrays are built once and reused for every row; only
        ' the parameter values change.
        MakeChumonSQLParams(sql, chumonParams)          '注文SQL作成
        MakeChumonZSQLParams(sqlChumonZ, chumonzParams) '注文Z
        MakeChumonDSQLParams(sqlChumonD, chumondParams) '注文D 

        Dim newHID As Integer = 0
        Dim bHeaderCSV As Boolean = False
        Dim aChumonCSV As String() = Nothing
        Dim aItemCSV As String() = Nothing
        Dim shipOrderNo As Short = 0
        Dim nTaxKbn As Integer = 0

        Dim useCoupon As Integer = 0

        ' The data rows are read bottom to top from a reversed temporary copy, so orders are
        ' inserted in the reverse of their order in the file.
        Dim strFname As String = FileReverse(txtOrderFile.Text)
        Try
        ' Code page 932 is Shift_JIS, and quoted fields may hold commas and line breaks.
        Using tParser As TextFieldParser = New TextFieldParser(strFname, System.Text.Encoding.GetEncoding(932))
            tParser.TextFieldType = FieldType.Delimited
            tParser.Delimiters = New String() {","}
            tParser.HasFieldsEnclosedInQuotes = True
            tParser.TrimWhiteSpace = False

            While (tParser.EndOfData = False)
                aChumonCSV = tParser.ReadFields()
                ' The first row is the header and is only skipped here; the column positions
                ' already come from csvIndex.
                If bHeaderCSV = False Then
                    bHeaderCSV = True
                Else
                    '注文SQL実行 -------------------------
                    ClearParameters(chumonParams)
                    chumonParams(ChumonParamIndex.ShopID).Value = CType(cboShopId.SelectedValue, String)
                    ' An index of -1 means the column is missing from this file, so the optional
                    ' field is left NULL.
                    If csvIndex.hBillSection1Value > -1 Then chumonParams(ChumonParamIndex.Company).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillSection1Value), 255)
                    If csvIndex.hBillSection2Value > -1 Then chumonParams(ChumonParamIndex.Division).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillSection2Value), 255)
                    chumonParams(ChumonParamIndex.Simei).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillName), 50)
                    If csvIndex.hBillNameKana > -1 Then chumonParams(ChumonParamIndex.SimeiKana).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillNameKana), 50)
                    chumonParams(ChumonParamIndex.Yubin).Value = aChumonCSV(csvIndex.hBillZip)
                    ' The four address parts are joined with no separator and then cut to 255
                    ' characters.
                    chumonParams(ChumonParamIndex.Jusyo).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillState) & aChumonCSV(csvIndex.hBillCity) & aChumonCSV(csvIndex.hBillAddress1) & aChumonCSV(csvIndex.hBillAddress2), 255)
                    If csvIndex.hBillPhone > -1 Then chumonParams(ChumonParamIndex.Tel).Value = StringLib.CutString(aChumonCSV(csvIndex.hBillPhone), 14)
                    If csvIndex.hEmail > -1 Then chumonParams(ChumonParamIndex.EMail).Value = StringLib.CutString(aChumonCSV(csvIndex.hEmail), 255)
                    'H_IS_MOBILE のCSV上の値は「1」or「0」
                    If csvIndex.hIsMobile > -1 Then
                        ' Only the exact text "1" counts as mobile; any other value, including
                        ' empty, stores 0.
                        If String.Compare(aChumonCSV(csvIndex.hIsMobile), "1") = 0 Then
                            chumonParams(ChumonParamIndex.IsMobile).Value = 1
                        Else
                            chumonParams(ChumonParamIndex.IsMobile).Value = 0
                        End If
                    End If
                    ' Dates are normalised to yyyy/MM/dd when they can be parsed, and kept as
                    ' given otherwise.
                    chumonParams(ChumonParamIndex.OrderDate).Value = AdjustOrderDate(aChumonCSV(csvIndex.hDate))  ' 購入日
                    ' The item total is the sale total minus shipping and payment charge; for
                    ' example 5400 - 600 - 330 gives 4470, and empty fields count as 0.
                    chumonParams(ChumonParamIndex.ItemGaku).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hSaleTotal)) - StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hShipping)) - StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hPaymentCharge))
                    chumonParams(ChumonParamIndex.Shipping).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hShipping)) '送料
                    chumonParams(ChumonParamIndex.Handling).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hPaymentCharge))
                    chumonParams(ChumonParamIndex.UsePoint).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hUsePoint))

                    '利用クーポン CSV項目「商品クーポン利用額」と「レジ合計引数ークーポン利用額」の合計額
                    useCoupon = 0
                    If csvIndex.hItemCouponDiscount > -1 Then useCoupon += StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hItemCouponDiscount))
                    If csvIndex.hTotalMallCouponDiscount > -1 Then useCoupon += StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hTotalMallCouponDiscount))
                    ' The two coupon amounts are added first and then made positive; for example
                    ' -200 and -100 give -300, which is stored as 300.
                    chumonParams(ChumonParamIndex.UseCoupon).Value = Math.Abs(useCoupon)

                    chumonParams(ChumonParamIndex.SeiGaku).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hTotal))
                    ' The payment method name column is used when the file has it; otherwise the
                    ' payment method column is used.
                    If csvIndex.hPaymentMethodName <> -1 Then
                        '支払方法 Default＝CODなら代引き、それ以外なら支払方法名
                        If String.Compare(aChumonCSV(csvIndex.hPaymentMethodName), "COD", True) <> 0 AndAlso String.Compare(aChumonCSV(csvIndex.hPaymentMethodName), "商品代引") <> 0 Then
                            chumonParams(ChumonParamIndex.Payment).Value = StringLib.CutString(aChumonCSV(csvIndex.hPaymentMethodName), 50)
                        Else
                            chumonParams(ChumonParamIndex.Payment).Value = "代引き"
                        End If
                    Else
                        '支払方法 Default＝CODなら代引き、それ以外なら支払方法名
                        If String.Compare(aChumonCSV(csvIndex.hPaymentMethod), "COD", True) <> 0 AndAlso String.Compare(aChumonCSV(csvIndex.hPaymentMethod), "商品代引") <> 0 Then
                            chumonParams(ChumonParamIndex.Payment).Value = StringLib.CutString(aChumonCSV(csvIndex.hPaymentMethod), 50)
                        Else
                            chumonParams(ChumonParamIndex.Payment).Value = "代引き"
                        End If
                    End If
                    chumonParams(ChumonParamIndex.Orderno).Value = StringLib.CutString(aChumonCSV(csvIndex.hOrderID), 30)
                    chumonParams(ChumonParamIndex.Iken).Value = aChumonCSV(csvIndex.hComments)

                    _db.Execute(sql, chumonParams)
                    ' Read right after the CHUMON insert so the identity value belongs to the
                    ' header row just written; the destination and detail rows use it as their ID.
                    newHID = GetNewId()

                    '注文Z SQL実行 ------------------------
                    ClearParameters(chumonzParams)
                    chumonzParams(ChumonZParamIndex.ID).Value = newHID
                    ' Each order gets exactly one destination row, numbered 1; the detail rows
                    ' below point at it with DestNo 1.
                    chumonzParams(ChumonZParamIndex.No).Value = CShort(1)  'shipOrderNo
                    chumonzParams(ChumonZParamIndex.Company).Value = StringLib.CutString(aChumonCSV(csvIndex.hShipSection1Value), 255)
                    chumonzParams(ChumonZParamIndex.Division).Value = StringLib.CutString(aChumonCSV(csvIndex.hShipSection2Value), 255)
                    chumonzParams(ChumonZParamIndex.Simei).Value = StringLib.CutString(aChumonCSV(csvIndex.hShipName), 50)
                    chumonzParams(ChumonZParamIndex.Yubin).Value = aChumonCSV(csvIndex.hShipZip)
                    chumonzParams(ChumonZParamIndex.Jusyo).Value = StringLib.CutString(aChumonCSV(csvIndex.hShipState) + aChumonCSV(csvIndex.hShipCity) + aChumonCSV(csvIndex.hShipAddress1) + aChumonCSV(csvIndex.hShipAddress2), 255)
                    chumonzParams(ChumonZParamIndex.Tel).Value = StringLib.CutString(aChumonCSV(csvIndex.hShipPhone), 14)
                    ' Gift wrap kind, noshi type, noshi name and gift message are joined with line
                    ' breaks, then cut to 255 characters.
                    chumonzParams(ChumonZParamIndex.NoshiText).Value = StringLib.CutString(aChumonCSV(csvIndex.hGiftWrapKind) + ControlChars.CrLf + aChumonCSV(csvIndex.hNoshiType) + ControlChars.CrLf + aChumonCSV(csvIndex.hNoshiName) + ControlChars.CrLf + aChumonCSV(csvIndex.hGiftMessage), 255)
                    If csvIndex.hShippingReqDate > -1 Then chumonzParams(ChumonZParamIndex.HDeliDate).Value = aChumonCSV(csvIndex.hShippingReqDate)
                    ' A full-width colon in the requested time is turned into an ASCII colon, so
                    ' "10：00" is stored as "10:00".
                    If csvIndex.hShippingReqTime > -1 Then chumonzParams(ChumonZParamIndex.HDeliTime).Value = aChumonCSV(csvIndex.hShippingReqTime).Replace("：", ":")
                    _db.Execute(sqlChumonZ, chumonzParams)

                    '注文D SQL実行 ------------------------
                    shipOrderNo = 0
                    ' The item file is opened and read in full once for every order row, in file
                    ' order, and only the rows whose order ID equals this order's are inserted.
                    Using tParserItem As TextFieldParser = New TextFieldParser(txtItemFile.Text, System.Text.Encoding.GetEncoding(932))
                        tParserItem.TextFieldType = FieldType.Delimited
                        tParserItem.Delimiters = New String() {","}
                        tParserItem.HasFieldsEnclosedInQuotes = True
                        tParserItem.TrimWhiteSpace = False

                        While (tParserItem.EndOfData = False)
                            aItemCSV = tParserItem.ReadFields()
                            ' The item file's header row is compared too, but it matches only if
                            ' its order ID column text equals this order's ID.
                            If String.Compare(aChumonCSV(csvIndex.hOrderID), aItemCSV(csvIndex.dOrderID)) = 0 Then
                                ClearParameters(chumondParams)
                                shipOrderNo += 1
                                chumondParams(ChumonDParamIndex.ID).Value = newHID
                                chumondParams(ChumonDParamIndex.ItemNo).Value = shipOrderNo
                                chumondParams(ChumonDParamIndex.ItemId).Value = StringLib.CutString(aItemCSV(csvIndex.dProductCode), 30)
                                chumondParams(ChumonDParamIndex.ItemMei).Value = StringLib.CutString(aItemCSV(csvIndex.dDescription), 50)
                                chumondParams(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroI(aItemCSV(csvIndex.dUnitPrice))
                                chumondParams(ChumonDParamIndex.ItemQty).Value = StringLib.EmptyToZeroD(aItemCSV(csvIndex.dQuantity))
                                chumondParams(ChumonDParamIndex.ItemPrice).Value = StringLib.EmptyToZeroI(aItemCSV(csvIndex.dLineSubTotal))
                                ' Color and size are written straight into the two parameter slots
                                ' through ByRef.
                                ParseVariation(csvIndex, aItemCSV, chumondParams(ChumonDParamIndex.ItemColor).Value, chumondParams(ChumonDParamIndex.ItemSize).Value)
                                chumondParams(ChumonDParamIndex.DestNo).Value = 1
                                '取り込んだ時に税区分を取得しているが、外税にすると、商品単価に消費税が考慮されな
                                '一旦明細取得するたびに取得
                                If Item.GetTaxKbn(_db, CType(cboShopId.SelectedValue, String), StringLib.CutString(aItemCSV(csvIndex.dProductCode), 30), nTaxKbn) = True Then
                                    '商品マスタにあった場合はそれを採用
                                    chumondParams(ChumonDParamIndex.ItemTax).Value = nTaxKbn
                                Else
                                    'デフォルトはSHOPの税区分にする
                                    chumondParams(ChumonDParamIndex.ItemTax).Value = currentShop.Tax_div
                                End If

                                _db.Execute(sqlChumonD, chumondParams)
                            End If
                        End While
                        tParserItem.Close()
                    End Using

                    'Yahooについて、商品D項目に含まれる「包装紙」「値引き」を付けて括
                    If StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hGiftWrap)) <> 0 Then
                        '「包装紙」ギフト包装
                        ClearParameters(chumondParams)
                        shipOrderNo += 1
                        chumondParams(ChumonDParamIndex.ID).Value = newHID
                        chumondParams(ChumonDParamIndex.ItemNo).Value = shipOrderNo
                        chumondParams(ChumonDParamIndex.ItemId).Value = "Gift Wrap"
                        chumondParams(ChumonDParamIndex.ItemMei).Value = "ギフト包装"
                        chumondParams(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hGiftWrap))
                        chumondParams(ChumonDParamIndex.ItemQty).Value = 1
                        chumondParams(ChumonDParamIndex.ItemPrice).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hGiftWrap))
                        chumondParams(ChumonDParamIndex.ItemTax).Value = currentShop.Tax_div
                        chumondParams(ChumonDParamIndex.DestNo).Value = 1
                        _db.Execute(sqlChumonD, chumondParams)
                    End If
                    ' A non-zero discount becomes an extra detail line; the amount is stored with
                    ' the sign it has in the file, as both unit price and line total. For example,
                    ' with two items, gift wrap and a discount, the lines are numbered 1 to 4.
                    If StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hDiscount)) <> 0 Then
                        '「値引き」
                        ClearParameters(chumondParams)
                        shipOrderNo += 1
                        chumondParams(ChumonDParamIndex.ID).Value = newHID
                        chumondParams(ChumonDParamIndex.ItemNo).Value = shipOrderNo
                        chumondParams(ChumonDParamIndex.ItemId).Value = "Discount"
                        chumondParams(ChumonDParamIndex.ItemMei).Value = "値引き"
                        chumondParams(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hDiscount))
                        chumondParams(ChumonDParamIndex.ItemQty).Value = 1
                        chumondParams(ChumonDParamIndex.ItemPrice).Value = StringLib.EmptyToZeroI(aChumonCSV(csvIndex.hDiscount))
                        chumondParams(ChumonDParamIndex.ItemTax).Value = currentShop.Tax_div
                        chumondParams(ChumonDParamIndex.DestNo).Value = 1
                        _db.Execute(sqlChumonD, chumondParams)
                    End If
                End If
            End While
            tParser.Close()
        End Using
        Finally

        ' The temporary copy is deleted whether the import succeeds or fails; when FileReverse
        ' returned the original path, nothing is deleted.
        If (String.Compare(strFname, txtOrderFile.Text) <> 0) Then
            If (File.Exists(strFname)) Then
                File.Delete(strFname)
            End If
        End If
        End Try
    End Sub
    ''' <summary>
    ''' カラー、サイズを分離指定
    ''' </summary>
    ''' <param name="csvIndex"></param>
    ''' <param name="items"></param>
    ''' <param name="colorValue"></param>
    ''' <param name="sizeValue"></param>
    ''' <remarks></remarks>
    Private Sub ParseVariation(ByRef csvIndex As CSVIndexForYahoo, ByRef items As String(), ByRef colorValue As Object, ByRef sizeValue As Object)
        Dim aOption As String() = Nothing
        ' Both outputs start empty, so a row without an option name or option value stores empty
        ' color and size.
        colorValue = String.Empty
        sizeValue = String.Empty

        If String.IsNullOrEmpty(items(csvIndex.dOptionName)) = False Then
            If String.IsNullOrEmpty(items(csvIndex.dOptionValue)) = False Then
                'S-blue or S/blue
                If items(csvIndex.dOptionValue).IndexOf("/"c) > -1 Then
                    aOption = items(csvIndex.dOptionValue).Split("/"c)
                Else
                    aOption = items(csvIndex.dOptionValue).Split(";"c)
                End If
                ' The first part becomes the color; the rest are joined with spaces as the size.
                ' For example "S/blue" gives color "S" and size "blue", and "L;red;wide" gives
                ' color "L" and size "red wide".
                colorValue = StringLib.CutString(aOption(0), 20)
                For index As Integer = 1 To aOption.GetUpperBound(0)
                    sizeValue = CStr(sizeValue) & " " & aOption(index)
                Next
                If CStr(sizeValue).Length > 1 Then
                    ' Drops the leading space added by the loop, then cuts the size to 20
                    ' characters.
                    sizeValue = StringLib.CutString(CStr(sizeValue).Substring(1), 20)
                End If
            End If
        End If
    End Sub

    ''' <summary>CHUMON のINSERT文と、ChumonParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON", ChumonSQL.YahooChumon, sql, params)
    End Sub
    ''' <summary>CHUMON_Z のINSERT文と、ChumonZParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonZSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON_Z", ChumonSQL.YahooChumonZ, sql, params)
    End Sub
    ''' <summary>CHUMON_D のINSERT文と、ChumonDParamIndex 順のパラメーター</summary>
    Private Sub MakeChumonDSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
        ChumonSQL.MakeInsertSQLParams("CHUMON_D", ChumonSQL.YahooChumonD, sql, params)
    End Sub
    Private Sub ClearParameters(ByRef params() As Tortevex.Tsuhan.Data.Database.Parameter)
        ' Resets every parameter, including those a row never sets, so no value is carried over
        ' from the previous row.
        For index As Integer = 0 To params.GetUpperBound(0)
            params(index).Value = DBNull.Value
        Next
    End Sub

    Private Function GetNewId() As Integer
        Dim sql As String
        Dim dt As DataTable
        Dim newHID As Integer = 0

        ' SQL Server's @@IDENTITY is the last identity value generated on this connection, so this
        ' must run right after the CHUMON insert.
        Dim cSql = <SQL>
			<![CDATA[
			SELECT @@IDENTITY
		 ]]>
            </SQL>
        sql = cSql.Value.Trim().Replace(vbTab, " ")
        dt = _db.Read(sql)
        Try
            If 0 < dt.Rows.Count Then
                ' Returns 0 if the query gives no row.
                newHID = StringLib.EmptyToZeroI(dt.Rows(0).Item(0).ToString())
            End If
        Finally
            If dt IsNot Nothing Then
                dt.Dispose()
                dt = Nothing
            End If
        End Try
        Return newHID
    End Function

    ' 購入日を編集 --> 2012/01/01
    ' yyyy/MM/dd  yyyy/M/d  yyyy-MM-dd　yyyy年M月d日　などなど
    ' 一旦、桁数を規定するためDateTimeに変換
    Private Function AdjustOrderDate(ByVal value As String) As String
        Dim dt As DateTime
        ' TryParse follows the current culture, so the accepted forms depend on the machine's
        ' settings; a one-digit month or day is padded to two digits.
        If DateTime.TryParse(value, dt) Then
            Return dt.ToString("yyyy/MM/dd")
        End If
        Return value
    End Function

    ''' <summary>
    ''' The values are positions in the CHUMON parameter array, so their order must match the column
    ''' list used to build that array.
    ''' </summary>
    Private Enum ChumonParamIndex
        ShopID = 0
        Company
        Division
        Simei
        SimeiKana
        Yubin
        Jusyo
        Tel
        EMail
        IsMobile
        OrderDate
        ItemGaku
        Shipping
        Handling
        UsePoint
        SeiGaku
        Payment
        Orderno
        Iken
        UseCoupon
    End Enum

    ''' <summary>
    ''' Positions in the CHUMON_Z parameter array, in the same order as its column list.
    ''' </summary>
    Private Enum ChumonZParamIndex
        ID = 0
        No
        Company
        Division
        Simei
        Yubin
        Jusyo
        Tel
        NoshiText
        HDeliDate
        HDeliTime
    End Enum

    ''' <summary>
    ''' Positions in the CHUMON_D parameter array, in the same order as its column list.
    ''' </summary>
    Private Enum ChumonDParamIndex
        ID = 0
        ItemNo
        ItemId
        ItemMei
        ItemTanka
        ItemQty
        ItemPrice
        ItemTax
        ItemColor
        ItemSize
        DestNo
    End Enum

    ''' <summary>
    ''' Reverse
    ''' </summary>
    ''' <param name="orgFile"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function FileReverse(orgFile As String) As String
        ' The first line is kept as the header and the remaining records are written to a
        ' temporary file in reverse order, so ImportData reads the data rows bottom to top.
        ' For example, a file of header, A, B and C becomes header, C, B, A. The file is read
        ' and written as Shift_JIS (code page 932).
        Dim i As Integer, j As Integer

        ' Returns the path of a new empty file, which becomes the reversed copy below.
        Dim tmpFileName As String = System.IO.Path.GetTempFileName()
        j = -1

        Dim strLine As String
        Dim data_lines() As String
        Using sr As StreamReader = New StreamReader(orgFile, System.Text.Encoding.GetEncoding(932))
            While (sr.EndOfStream = False)
                strLine = sr.ReadLine
                Do While ((strLine.Length - strLine.Replace("""", "").Length) Mod 2 = 1) AndAlso (sr.EndOfStream = False)
                    strLine = strLine & vbCrLf & sr.ReadLine
                Loop
                j = j + 1
                ReDim Preserve data_lines(j)
                data_lines(j) = strLine
            End While
            sr.Close()
        End Using

        ' An empty file is returned as its own path, so ImportData reads it directly and its
        ' Finally does not delete it.
        If j = -1 Then Return orgFile

        Using sw As StreamWriter = New StreamWriter(tmpFileName, False, System.Text.Encoding.GetEncoding(932))
            sw.WriteLine(data_lines(0))
            ' Writes the records from the last back to index 1; index 0, the header, was already
            ' written first.
            For i = data_lines.Length - 1 To 1 Step -1
                sw.WriteLine(data_lines(i))
            Next i
            sw.Flush()
            sw.Close()
        End Using

        Return tmpFileName
    End Function

#End Region

    Private Sub ImportYahooCSV_SourceInitialized(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SourceInitialized
        ' Scales the window once its native handle exists, before it is shown.
        CommonClass.WindowScale(Me)
    End Sub
End Class
