Imports Microsoft.Win32
Imports System.IO
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.Data.SqlTypes

Partial Public Class ImportAmazonTSV

#Region "定数"
	''' <summary>
	''' Imports an order TSV file, read with code page 932, into the CHUMON, CHUMON_Z and CHUMON_D
	''' tables for the shop chosen in the window. On load the shop combo is filled from SHOP and the
	''' payment list from PAYMENT, and the last shop, payment, folder and deposit flag are restored
	''' from settings. The import button runs a confirmation, CheckEntry and TSVValidate. Then,
	''' inside a transaction, ImportData gathers new orders into in-memory header and detail tables
	''' and inserts each header, its delivery row and its detail lines. The payments list is the
	''' combo's ItemsSource, so SetPayment rebuilds it in place and refreshes the combo.
	''' </summary>
	Private Const AMAZON_INITDIR As String = "AmazonDir"
	Private Const AMAZON_PAYMENT As String = "AmazonPayment"
	Private Const AMAZON_SHOPID As String = "AmazonShop"
	''' <summary>
	''' The four names are value keys for CommonClass settings under RegNoSelect. AMAZON_NYUKESI is
	''' only read: when EmptyToZeroI gives a nonzero value, deposit clearing (isNyuKesi) is turned
	''' on.
	''' </summary>
	Private Const AMAZON_NYUKESI As String = "AmazonNoDeposit"

	''' <summary>
	''' 注文テーブルのカラムインデックス
	''' </summary>
	Private Enum ChumonColumnIndex As Integer
		''' <summary>
		''' These values are used as integer indexes into header rows, so they must match the order
		''' in which MakeChumonTable adds its columns.
		''' </summary>
		OrderNo = 0
		Payment = 1
		OrderDate = 2
		Simei = 3
		Yubin = 4
		Jusyo = 5
		Tel = 6
		Email = 7
		ZSimei = 8
		ZYubin = 9
		ZJusyo = 10
		ZTel = 11
		NyuDate = 12
		ItemGaku = 13
		Shipping = 14
		Handling = 15
		UsePoint = 16
		SeiGaku = 17
		NyuGaku = 18
	End Enum

	''' <summary>
	''' 注文明細テーブルのカラムインデックス
	''' </summary>
	Private Enum DetailColumnIndex As Integer
		''' <summary>
		''' These values must match the column order in MakeDetailTable.
		''' </summary>
		OrderNo = 0
		ItemNo = 1
		ItemId = 2
		ItemMei = 3
		ItemQty = 4
		ItemPrice = 5
		ItemTanka = 6
	End Enum

	''' <summary>
	''' INSERT注文SQLのパラメータインデックス
	''' </summary>
	Private Enum ChumonParamIndex As Integer
		''' <summary>
		''' These positions index the array built by MakeChumonSQLParams, so they must follow the
		''' parameter order that its summary states.
		''' </summary>
		ShopID = 0
		Payment = 1
		Orderno = 2
		OrderDate = 3
		Simei = 4
		Yubin = 5
		Jusyo = 6
		Tel = 7
		EMail = 8
		ItemGaku = 9
		Shipping = 10
		Handling = 11
		UsePoint = 12
		SeiGaku = 13
		NyuDate = 14
		NyuGaku = 15
	End Enum

	''' <summary>
	''' INSERT注文Z版SQLのパラメータインデックス
	''' </summary>
	Private Enum ChumonZParamIndex As Integer
		''' <summary>
		''' These positions index the array built by MakeChumonZSQLParams.
		''' </summary>
		ID = 0
		No = 1
		Simei = 2
		Yubin = 3
		Jusyo = 4
		Tel = 5
	End Enum

	''' <summary>
	''' INSERT注文明細SQLのパラメータインデックス
	''' </summary>
	Private Enum ChumonDParamIndex As Integer
		''' <summary>
		''' These positions index the array built by MakeChumonDSQLParams.
		''' </summary>
		ID = 0
		ItemNo = 1
		ItemId = 2
		ItemMei = 3
		ItemTanka = 4
		ItemQty = 5
		ItemPrice = 6
		ItemTax = 7
		ItemDestNo = 8
	End Enum
#End Region

#Region "メンバ"
	''' <summary>
	''' A single database object handles every read, Escape call, insert and the transaction here.
	''' </summary>
	Private _db As Database = Nothing
	''' <summary>
	''' When true, the payment date and the billed amount are also written as the deposit date and
	''' deposit amount. When false, the deposit amount is inserted as 0.
	''' </summary>
	Private isNyuKesi As Boolean = False
	''' <summary>
	''' This is the starting folder for the file dialog, and it is replaced by the folder of each
	''' chosen file.
	''' </summary>
	Private tsvDirPath As String = String.Empty
	''' <summary>
	''' The combo is bound to this list, so it must be cleared and refilled rather than replaced.
	''' </summary>
	Private payments As New List(Of String)
#End Region

#Region "コンストラクタ"
	''' <summary>
	''' Only the database is stored here; no query runs until the Loaded event calls InitialScreen.
	''' </summary>
	Public Sub New(ByRef db As Database)
		InitializeComponent()
		_db = db
	End Sub
#End Region

#Region "Formイベント"
	Private Sub ImportAmazonTSV_Loaded(sender As Object, e As System.Windows.RoutedEventArgs) Handles Me.Loaded
		InitialScreen()
	End Sub

	''' <summary>
	''' 画面初期表示
	''' </summary>
	''' <remarks></remarks>
	Private Sub InitialScreen()
		' ショップID
		SetShopId()

		' 支払方法
		cboPayment.ItemsSource = payments

		'　取込ファイル
		txtFile.Clear()

		' 最終選択されたショップID
		Dim lastShopId As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, AMAZON_SHOPID)
		If Not String.IsNullOrEmpty(lastShopId) Then
			Try
				' Setting the shop also raises SelectionChanged, which loads payments too, so the
				' explicit call repeats that load. Any exception is ignored so the window still
				' opens.
				cboShopId.SelectedValue = lastShopId
				SetPayment()
			Catch ex As Exception
			End Try
		End If

		' 最終選択された支払方法
		Dim lastPayment As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, AMAZON_PAYMENT)
		If Not String.IsNullOrEmpty(lastPayment) Then
			Try
				' A stored payment can only be selected if it is among the methods just loaded for
				' the restored shop.
				cboPayment.SelectedValue = lastPayment
			Catch ex As Exception
			End Try
		End If

		' 取込ディレクトリ
		tsvDirPath = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, AMAZON_INITDIR)
		' The desktop is used when no folder is stored or the stored folder no longer exists.
		If String.IsNullOrEmpty(tsvDirPath) = True OrElse Not Directory.Exists(tsvDirPath) Then
			tsvDirPath = System.Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
		End If

		' 入金消込するか
		If StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, AMAZON_NYUKESI)) Then
			' Nothing resets this flag to False, so once it is set it stays on for the life of the
			' window.
			isNyuKesi = True
		End If
	End Sub

	''' <summary>
	''' Reads every SHOP row in SHOP_ID order into ShopData items and binds them to the shop combo.
	''' As in the other queries, the CDATA text in an XElement serves only as multi-line SQL.
	''' </summary>
	Private Sub SetShopId()
		Const COL_ID As String = "SHOP_ID"
		Const COL_NAME As String = "SHOP_NAME"

		Dim XmlNs As XNamespace = XNamespace.Get("")
		Dim SQL As XName = XmlNs.GetName("SQL")
		' コンボボックス初期化
		cboShopId.Items.Clear()

		Dim shoplist As New List(Of ShopData)
		Dim sqlxml As New XElement(SQL)
		sqlxml.Add(<![CDATA[
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 ]]>)
		' Value joins the CDATA text, then Trim and the tab-to-space replacement flatten the
		' indentation into plain SQL.
		Dim sqltxt As String = sqlxml.Value.Trim().Replace(ControlChars.Tab, " ")
		Using dt As DataTable = _db.Read(sqltxt)
			For Each dr As DataRow In dt.Rows
				shoplist.Add(New ShopData(StringLib.NullToEmpty(dr(COL_ID).ToString()), StringLib.NullToEmpty(dr(COL_NAME).ToString())))
			Next
		End Using
		' コンボボックスセット
		cboShopId.ItemsSource = shoplist
	End Sub

	''' <summary>
	''' 支払方法をセットします
	''' </summary>
	''' <remarks></remarks>
	Private Sub SetPayment()
		' Builds the query by concatenation and loads only methods with OK = 1, ordered by ORD. A
		' List raises no change notice, so the combo's Items.Refresh is needed for it to show the
		' new entries.
		Const COL_NAME = "METHOD"

		Dim XmlNs As XNamespace = XNamespace.Get("")
		Dim SQL As XName = XmlNs.GetName("SQL")

		' 支払方法リスト初期化
		payments.Clear()

		Dim sqlxml As New XElement(SQL)
		sqlxml.Add(<![CDATA[
			SELECT
				[METHOD]
			FROM [PAYMENT]
			WHERE [SHOP_ID] = ']]>)
		' The escaped shop id sits between the quote that ends the first block and the quote that
		' opens the next.
		sqlxml.Add(_db.Escape(CStr(cboShopId.SelectedValue)))
		sqlxml.Add(<![CDATA['
			 AND [OK] = 1
			ORDER BY
				[ORD]
		 ]]>)
		Dim sqltxt As String = sqlxml.Value.Trim().Replace(ControlChars.Tab, " ")

		Using dt As DataTable = _db.Read(sqltxt)
			For Each dr As DataRow In dt.Rows
				payments.Add(StringLib.NullToEmpty(dr(COL_NAME).ToString()))
			Next
		End Using

		' コンボボックスリフレッシュ
		cboPayment.Items.Refresh()

	End Sub

	Private Sub btnClose_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	Private Sub cboShopId_SelectionChanged(sender As Object, e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShopId.SelectionChanged
		' Each shop change reloads the methods, and the earlier payment selection may then no
		' longer match.
		SetPayment()
	End Sub

	Private Sub btnImport_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnImport.Click
		' No is the default button, so pressing Enter cancels the import.
		If MessageBoxEx.Show(Me, "取り込みますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
			Exit Sub
		End If
		'入力チェック
		If CheckEntry() = False Then
			Exit Sub
		End If
		'ヘッダーチェック
		If TSVValidate() = False Then
			Exit Sub
		End If

		' The cursor is restored in Finally whether the import succeeds or fails.
		Dim rs As Cursor = Me.Cursor
		Me.Cursor = Cursors.Wait
		' Every insert from ImportData runs between setting Transaction to True and to False. An
		' exception before the second assignment goes to RollBack, so one bad line discards the
		' whole file.
		Try
			' コミット
			_db.Transaction = True

			' The count is the number of new orders (header rows), not the number of file lines.
			Dim cnt As Integer = ImportData()

			_db.Transaction = False

			' コントロール保存
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, CStr(cboShopId.SelectedValue), AMAZON_SHOPID)
			' The shop and payment are saved only after a successful import.
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, CStr(cboPayment.SelectedValue), AMAZON_PAYMENT)

			MessageBoxEx.Show(Me, cnt.ToString() & "件取り込みました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)

		Catch ex As Exception
			' ロールバック
			_db.RollBack()

			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = rs
		End Try
	End Sub

	''' <summary>
	''' 入力チェック
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function CheckEntry() As Boolean
		' Only the shop selection and the file path text are required here.
		If cboShopId.SelectedIndex = -1 Then
			MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
			System.Windows.Input.Keyboard.Focus(cboShopId)
			Return False
		End If
		If String.IsNullOrEmpty(txtFile.Text) Then
			MessageBoxEx.Show(Me, "取込ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
			System.Windows.Input.Keyboard.Focus(txtFile)
			Return False
		End If
		Return True
	End Function

	''' <summary>
	''' ヘッダーチェック
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function TSVValidate() As Boolean
		' Only the existence of the file and its first (header) line are checked; data lines are
		' not read until ImportData.
		If File.Exists(txtFile.Text) = False Then
			MessageBoxEx.Show(Me, txtFile.Text & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			System.Windows.Input.Keyboard.Focus(txtFile)
			Return False
		End If

		Dim tsv As New TSVIndexForAmazon
		Dim line As String = String.Empty
		Using reader As New StreamReader(txtFile.Text, System.Text.Encoding.GetEncoding(932))
			line = reader.ReadLine()
			tsv.Parse(line)
			' TSVIndexForAmazon decides validity from the header alone. Returning inside Using
			' still disposes the reader.
			If tsv.IsValid = False Then
				MessageBoxEx.Show(Me, "取込ファイルが誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
				System.Windows.Input.Keyboard.Focus(txtFile)
				Return False
			End If
		End Using

		Return True
	End Function

	Private Sub btnRef_Click(sender As Object, e As System.Windows.RoutedEventArgs) Handles btnRef.Click
		Dim txtFileName As New OpenFileDialog
		txtFileName.AddExtension = True
		txtFileName.CheckPathExists = True
		txtFileName.CheckFileExists = True
		txtFileName.Filter = "ﾃｷｽﾄﾌｧｲﾙ(*.txt) |*.txt|全てのﾌｧｲﾙ (*.*) |*.*"
		txtFileName.FilterIndex = 0
		txtFileName.InitialDirectory = tsvDirPath
		txtFileName.Multiselect = False
		txtFileName.ReadOnlyChecked = False
		txtFileName.RestoreDirectory = True
		txtFileName.ShowReadOnly = False
		txtFileName.FileName = String.Empty
		txtFileName.Title = "取込ファイル"

		' ShowDialog returns a nullable Boolean, so comparing with True treats a cancel or Nothing
		' as no choice.
		If txtFileName.ShowDialog(Me) = True Then
			txtFile.Text = txtFileName.FileName
			Dim fi As FileInfo = New FileInfo(txtFileName.FileName)
			' The folder is saved so that the next dialog, even in a later session, opens there.
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, fi.DirectoryName, AMAZON_INITDIR)
			tsvDirPath = fi.DirectoryName
		End If

		System.Windows.Input.Keyboard.Focus(txtFile)
	End Sub

	''' <summary>
	''' データ取り込み
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function ImportData() As Integer
		Dim result As Integer = 0
		' 注文テーブル
		Dim chumonRow As DataRow
		' The header line is parsed here to find the position of each named column. A position of
		' -1 is treated as the column being absent, and the optional columns are checked for that.
		Dim chumonDr As TSVIndexForAmazon = New TSVIndexForAmazon
		Dim csvString As String = String.Empty
		Dim columns As String() = Nothing
		' orderNo holds the last order number that got a header row, and orderedNo holds the
		' current line's order number. Comparing the two groups consecutive lines into one order.
		Dim orderNo As String = String.Empty
		Dim orderDate As String = String.Empty
		Dim orderedNo As String = String.Empty
		Dim itemNo As Integer = 0
		Using chumonTable As DataTable = MakeChumonTable()
			Using detailTable As DataTable = MakeDetailTable()
				' 取込データ確認
				Using st As New StreamReader(txtFile.Text, System.Text.Encoding.GetEncoding(932))
					' The header line is consumed here so that the loop reads only data lines.
					csvString = st.ReadLine()
					chumonDr.Parse(csvString)

					Do While (st.EndOfStream = False)
						csvString = st.ReadLine()
						' A line with fewer fields than a parsed position raises
						' IndexOutOfRangeException, which rolls back the import.
						columns = csvString.Split(ControlChars.Tab)

						orderedNo = StringLib.CutString(columns(chumonDr.order_id), 30)
						orderDate = AdjustOrderDate(columns(chumonDr.purchase_date))

						' Lines whose order already exists in CHUMON are skipped completely, both
						' header and detail.
						If IsExist(orderedNo, orderDate) = False Then
							' A new header is made only when the order number differs from the
							' previous line's. If an order number comes back after a different
							' one, a second header row is created and item numbering restarts.
							If String.Compare(orderedNo, orderNo) <> 0 Then
								chumonRow = chumonTable.NewRow()
								chumonRow(ChumonColumnIndex.OrderNo) = orderedNo
								chumonRow(ChumonColumnIndex.Payment) = CStr(cboPayment.SelectedValue)
								' The payment chosen in the combo is the default. A non-blank
								' payment column overrides it: COD and CVS, compared without case,
								' become the Japanese labels, and any other value is cut to 50
								' characters.
								If -1 < chumonDr.payment_method AndAlso String.IsNullOrWhiteSpace(columns(chumonDr.payment_method)) = False Then
									If String.Compare(columns(chumonDr.payment_method), "COD", True) = 0 Then
										chumonRow(ChumonColumnIndex.Payment) = "代引き"
									ElseIf String.Compare(columns(chumonDr.payment_method), "CVS", True) = 0 Then
										chumonRow(ChumonColumnIndex.Payment) = "コンビニ決済"
									Else
										chumonRow(ChumonColumnIndex.Payment) = StringLib.CutString(columns(chumonDr.payment_method), 50)
									End If
								End If
								chumonRow(ChumonColumnIndex.OrderDate) = orderDate

								' With bill_address_1 present, billing data comes from the buyer
								' and bill columns. Without it, the ship columns fill the billing
								' fields and are then copied to the delivery fields. Address parts
								' are joined without separators and cut to 255 characters, and
								' postal codes are not cut.
								If -1 < chumonDr.bill_address_1 Then
									chumonRow(ChumonColumnIndex.Simei) = StringLib.CutString(columns(chumonDr.buyer_name), 50)			' 請求先お名前
									chumonRow(ChumonColumnIndex.Yubin) = columns(chumonDr.bill_postal_code)								' 請求先郵便番号
									chumonRow(ChumonColumnIndex.Jusyo) = StringLib.CutString(columns(chumonDr.bill_state) + columns(chumonDr.bill_city) + columns(chumonDr.bill_address_1) + columns(chumonDr.bill_address_2) + columns(chumonDr.bill_address_3), 255)		' 請求先住所
									chumonRow(ChumonColumnIndex.Tel) = StringLib.CutString(columns(chumonDr.buyer_phone_number), 14)	' 請求先電話番号
									chumonRow(ChumonColumnIndex.Email) = StringLib.CutString(columns(chumonDr.buyer_email), 255)			' 請求先連絡先
								Else
									chumonRow(ChumonColumnIndex.Simei) = StringLib.CutString(columns(chumonDr.recipient_name), 50)		' 請求先お名前
									chumonRow(ChumonColumnIndex.Yubin) = columns(chumonDr.ship_postal_code)								' 請求先郵便番号
									chumonRow(ChumonColumnIndex.Jusyo) = StringLib.CutString(columns(chumonDr.ship_state) + columns(chumonDr.ship_city) + columns(chumonDr.ship_address_1) + columns(chumonDr.ship_address_2) + columns(chumonDr.ship_address_3), 255)		' 請求先住所
									If -1 < chumonDr.ship_phone_number Then
										chumonRow(ChumonColumnIndex.Tel) = StringLib.CutString(columns(chumonDr.ship_phone_number), 14)		' 請求先電話番号
									Else
										chumonRow(ChumonColumnIndex.Tel) = String.Empty
									End If
									chumonRow(ChumonColumnIndex.Email) = StringLib.CutString(columns(chumonDr.buyer_email), 255)			' 請求先連絡先
								End If
								' In the same case, the delivery fields take the recipient and
								' ship columns.
								If -1 < chumonDr.bill_address_1 Then
									chumonRow(ChumonColumnIndex.ZSimei) = StringLib.CutString(columns(chumonDr.recipient_name), 50)	' 送付先お名前
									chumonRow(ChumonColumnIndex.ZYubin) = columns(chumonDr.ship_postal_code)							' 送付先郵便番号
									chumonRow(ChumonColumnIndex.ZJusyo) = StringLib.CutString(columns(chumonDr.ship_state) + columns(chumonDr.ship_city) + columns(chumonDr.ship_address_1) + columns(chumonDr.ship_address_2) + columns(chumonDr.ship_address_3), 255)	' 送付先住所
									If -1 < chumonDr.ship_phone_number Then
										chumonRow(ChumonColumnIndex.ZTel) = StringLib.CutString(columns(chumonDr.ship_phone_number), 14)		' 送付先電話番号
									Else
										chumonRow(ChumonColumnIndex.ZTel) = String.Empty
									End If
								Else
									chumonRow(ChumonColumnIndex.ZSimei) = chumonRow(ChumonColumnIndex.Simei)		' 送付先お名前
									chumonRow(ChumonColumnIndex.ZYubin) = chumonRow(ChumonColumnIndex.Yubin)		' 送付先郵便番号
									chumonRow(ChumonColumnIndex.ZJusyo) = chumonRow(ChumonColumnIndex.Jusyo)	' 送付先住所
									chumonRow(ChumonColumnIndex.ZTel) = chumonRow(ChumonColumnIndex.Tel)	' 送付先電話番号
								End If
								' The payment date goes through the same date normalisation as the
								' order date.
								If isNyuKesi Then chumonRow(ChumonColumnIndex.NyuDate) = AdjustOrderDate(columns(chumonDr.payments_date))

								chumonTable.Rows.Add(chumonRow)
								orderNo = orderedNo
								' Numbering resets on each new header and is raised before use, so
								' file lines A, A, B give A items 1 and 2 and B item 1.
								itemNo = 0
							End If
							itemNo += 1

							' 明細
							chumonRow = detailTable.NewRow()
							chumonRow(DetailColumnIndex.OrderNo) = orderedNo
							chumonRow(DetailColumnIndex.ItemNo) = itemNo										' 行No
							chumonRow(DetailColumnIndex.ItemId) = StringLib.CutString(columns(chumonDr.sku), 30)				' 商品ID
							chumonRow(DetailColumnIndex.ItemMei) = StringLib.CutString(columns(chumonDr.product_name), 50)		' 商品名
							chumonRow(DetailColumnIndex.ItemQty) = StringLib.EmptyToZeroD(columns(chumonDr.quantity_purchased))	' 数量
							chumonRow(DetailColumnIndex.ItemPrice) = StringLib.EmptyToZeroD(columns(chumonDr.item_price))			' 小計
							' The unit price is subtotal divided by quantity, so 3000 and 2 give
							' 1500. A quantity of 0 raises DivideByZeroException, which rolls back
							' the import. The result is not rounded, so 1000 and 3 are stored as
							' 333.33…
							chumonRow(DetailColumnIndex.ItemTanka) = CDec(chumonRow(DetailColumnIndex.ItemPrice)) / CDec(chumonRow(DetailColumnIndex.ItemQty))						' 単価
							detailTable.Rows.Add(chumonRow)

							' This finds the first header row with this order number, normally the
							' one just added or made by an earlier line of the same order.
							chumonRow = GetHeaderRow(chumonTable, orderedNo)
							If chumonRow IsNot Nothing Then
								' 項目ごと金額の累計をセット
								chumonRow(ChumonColumnIndex.ItemGaku) = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.ItemGaku).ToString()) + StringLib.EmptyToZeroD(columns(chumonDr.item_price))			' 商品代金(税別)
								chumonRow(ChumonColumnIndex.Shipping) = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Shipping).ToString()) + StringLib.EmptyToZeroD(columns(chumonDr.shipping_price))		' 送料(税別)
								If -1 < chumonDr.payment_method_fee Then
									chumonRow(ChumonColumnIndex.Handling) = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Handling).ToString()) + StringLib.EmptyToZeroD(columns(chumonDr.payment_method_fee))	' ギフト包装手数料等(税別)
								End If
								If -1 < chumonDr.already_paid Then
									' Unlike the sums above, the already-paid value is
									' overwritten, so the last line of the order decides it.
									chumonRow(ChumonColumnIndex.UsePoint) = StringLib.EmptyToZeroD(columns(chumonDr.already_paid))		' 使用ポイント
								End If
								' The billed amount is recalculated on every line as items +
								' shipping + handling − points. For example, items of 2000 and
								' 1000, shipping of 500 on each line, no handling and 300 already
								' paid give 4000 − 300 = 3700.
								chumonRow(ChumonColumnIndex.SeiGaku) = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.ItemGaku).ToString()) + StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Shipping).ToString()) + _
									StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Handling).ToString()) - StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.UsePoint).ToString())	' 請求額
								If isNyuKesi Then chumonRow(ChumonColumnIndex.NyuGaku) = chumonRow(ChumonColumnIndex.SeiGaku)
							End If
						End If
					Loop
				End Using
				' Counted before any insert, so an exception during the inserts leaves this value
				' unreturned.
				result = chumonTable.Rows.Count

				' The shop's Tax_div is the fallback tax division for items without their own
				' setting.
				Dim si As New Shop(_db, CStr(cboShopId.SelectedValue))
				Dim taxKbn As Integer = 0

				Dim chumonDataView As New DataView(chumonTable)
				' Headers are inserted in string order of order number, not in file order.
				chumonDataView.Sort = "ORDERNO"

				' 注文テーブルSQL(X版)
				Dim insertChumonSql As String = String.Empty
				Dim chumonSp() As Database.Parameter = Nothing
				' Each SQL text and parameter array is built once and reused for every row, with
				' values reset each time.
				MakeChumonSQLParams(insertChumonSql, chumonSp)

				' 注文テーブルSQL(Z版)
				Dim insertChumonZSql As String = String.Empty
				Dim chumonSpZ() As Database.Parameter = Nothing
				MakeChumonZSQLParams(insertChumonZSql, chumonSpZ)

				' 注文明細テーブルSQL
				Dim insertChumonDSql As String = String.Empty
				Dim chumonSpD() As Database.Parameter = Nothing
				MakeChumonDSQLParams(insertChumonDSql, chumonSpD)

				For Each chumonDv As DataRowView In chumonDataView
					chumonRow = chumonDv.Row

					' 注文テーブル
					ClearParameters(chumonSp)
					' ClearParameters first sets every value to DBNull so nothing carries over
					' from the previous order. For example, the deposit date stays DBNull when
					' deposit clearing is off.
					chumonSp(ChumonParamIndex.ShopID).Value = CStr(cboShopId.SelectedValue)		' ショップID
					chumonSp(ChumonParamIndex.Payment).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Payment).ToString())	' 支払方法
					chumonSp(ChumonParamIndex.Orderno).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.OrderNo).ToString())	' 注文No.
					chumonSp(ChumonParamIndex.OrderDate).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.OrderDate).ToString())	' 受注日
					chumonSp(ChumonParamIndex.Simei).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Simei).ToString())	' 氏名
					chumonSp(ChumonParamIndex.Yubin).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Yubin).ToString())	' 郵便番号
					chumonSp(ChumonParamIndex.Jusyo).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Jusyo).ToString())	' 住所
					chumonSp(ChumonParamIndex.Tel).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Tel).ToString())	' 電話
					chumonSp(ChumonParamIndex.EMail).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.Email).ToString())	' メールアドレス
					chumonSp(ChumonParamIndex.ItemGaku).Value = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.ItemGaku).ToString())	' 商品代金(税別)
					chumonSp(ChumonParamIndex.Shipping).Value = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Shipping).ToString())	' 送料(税別)
					chumonSp(ChumonParamIndex.Handling).Value = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.Handling).ToString())	' ギフト包装手数料等(税別)
					chumonSp(ChumonParamIndex.UsePoint).Value = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.UsePoint).ToString())	' 使用ポイント
					chumonSp(ChumonParamIndex.SeiGaku).Value = StringLib.EmptyToZeroD(chumonRow(ChumonColumnIndex.SeiGaku).ToString())	' 請求額
					If isNyuKesi Then
						chumonSp(ChumonParamIndex.NyuDate).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.NyuDate).ToString())	' 入金日
						' The deposit amount is passed as the string form of the decimal billed
						' amount.
						chumonSp(ChumonParamIndex.NyuGaku).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.NyuGaku).ToString())	' 入金額
					Else
						chumonSp(ChumonParamIndex.NyuGaku).Value = 0	' 入金額
					End If
					_db.Execute(insertChumonSql, chumonSp)

					' The new header's ID is read immediately after its insert, before the
					' delivery and detail inserts, which would change what the identity query
					' returns if they created identities.
					Dim id As Integer = GetNewId()

					' 注文テーブル送付先情報
					ClearParameters(chumonSpZ)
					chumonSpZ(ChumonZParamIndex.ID).Value = id									' 注文ID
					' Each order gets exactly one delivery row, numbered 1, and every detail line
					' points to it through ItemDestNo.
					chumonSpZ(ChumonZParamIndex.No).Value = CShort(1)							' 送付No.
					chumonSpZ(ChumonZParamIndex.Simei).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.ZSimei).ToString())	' 送付先氏名
					chumonSpZ(ChumonZParamIndex.Yubin).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.ZYubin).ToString())		' 送付先郵便番号
					chumonSpZ(ChumonZParamIndex.Jusyo).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.ZJusyo).ToString())		' 送付先住所
					chumonSpZ(ChumonZParamIndex.Tel).Value = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.ZTel).ToString())			' 送付先電話番号
					_db.Execute(insertChumonZSql, chumonSpZ)

					' 注文明細テーブル
					Dim detailRows = (From dr As DataRow In detailTable.AsEnumerable() Where dr.Field(Of String)("ORDERNO") = StringLib.NullToEmpty(chumonRow(ChumonColumnIndex.OrderNo).ToString()) Order By dr.Field(Of Integer)("ITEMNO") Select dr)

					' The detail lines for this order number are taken in ITEMNO order. Both
					' headers of a repeated order number would receive all of its lines.
					For Each detailrow As DataRow In detailRows
						ClearParameters(chumonSpD)
						chumonSpD(ChumonDParamIndex.ID).Value = id										' 注文ID
						chumonSpD(ChumonDParamIndex.ItemNo).Value = StringLib.EmptyToZeroI(detailrow.Item(DetailColumnIndex.ItemNo).ToString())	' 行No.
						chumonSpD(ChumonDParamIndex.ItemId).Value = StringLib.NullToEmpty(detailrow.Item(DetailColumnIndex.ItemId).ToString())	' 商品ID
						chumonSpD(ChumonDParamIndex.ItemMei).Value = StringLib.NullToEmpty(detailrow.Item(DetailColumnIndex.ItemMei).ToString())	' 商品名
						chumonSpD(ChumonDParamIndex.ItemTanka).Value = StringLib.EmptyToZeroD(detailrow.Item(DetailColumnIndex.ItemTanka).ToString())	' 単価(税抜)
						chumonSpD(ChumonDParamIndex.ItemQty).Value = StringLib.EmptyToZeroD(detailrow.Item(DetailColumnIndex.ItemQty).ToString())		' 数量
						chumonSpD(ChumonDParamIndex.ItemPrice).Value = StringLib.EmptyToZeroD(detailrow.Item(DetailColumnIndex.ItemPrice).ToString())	' 小計

						chumonSpD(ChumonDParamIndex.ItemDestNo).Value = 1	' お届け先

						' An item-level tax division from Item.GetTaxKbn takes priority; when it
						' returns False, the shop's Tax_div is used.
						If Item.GetTaxKbn(_db, CStr(cboShopId.SelectedValue), StringLib.NullToEmpty(detailrow.Item(DetailColumnIndex.ItemId).ToString()), taxKbn) Then
							chumonSpD(ChumonDParamIndex.ItemTax).Value = taxKbn
						Else
							chumonSpD(ChumonDParamIndex.ItemTax).Value = si.Tax_div
						End If

						_db.Execute(insertChumonDSql, chumonSpD)
					Next
				Next
			End Using
		End Using

		Return result
	End Function

	''' <summary>
	''' 取り込み済か
	''' </summary>
	''' <param name="orderid"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function IsExist(orderid As String, orderdate As String) As Boolean
		' An order counts as imported when CHUMON has a row with the same shop and 電子決済受付No and a
		' 受注日 not earlier than the file's date. All three values go through _db.Escape inside
		' quotes.
		Dim result As Boolean = False
		Dim XmlNs As XNamespace = XNamespace.Get("")
		Dim SQL As XName = XmlNs.GetName("SQL")

		Dim sqlxml As New XElement(SQL)
		sqlxml.Add(<![CDATA[
			SELECT
				[ID]
			FROM [CHUMON]
			WHERE [ショップID] = ']]>)
		sqlxml.Add(_db.Escape(CStr(cboShopId.SelectedValue)))
		sqlxml.Add(<![CDATA['
			 AND [受注日] >= ']]>)
		sqlxml.Add(_db.Escape(orderdate))
		sqlxml.Add(<![CDATA['
			 AND [電子決済受付No] = ']]>)
		sqlxml.Add(_db.Escape(orderid))
		sqlxml.Add(<![CDATA['
		 ]]>)
		Dim sqltxt As String = sqlxml.Value.Trim().Replace(ControlChars.Tab, " ")

		Using dt As DataTable = _db.Read(sqltxt)
			If 0 < dt.Rows.Count Then
				result = True
			End If
		End Using

		Return result
	End Function

	''' <summary>
	''' 日付をyyyy/MM/ddに変換する
	''' </summary>
	''' <param name="value"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function AdjustOrderDate(value As String) As String
		' Hyphens become slashes before DateTime.TryParse runs under the current culture. A parsed
		' value, including one with a time part, is reduced to yyyy/MM/dd, and a value that cannot
		' be parsed is returned unchanged.
		Dim result As String = value
		Dim dummyDate As DateTime

		If DateTime.TryParse(value.Replace("-", "/"), dummyDate) Then
			result = dummyDate.ToString("yyyy/MM/dd")
		End If

		Return result
	End Function

	''' <summary>
	''' 注文ヘッダーテーブル作成
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function MakeChumonTable() As DataTable
		' The column order must follow ChumonColumnIndex. Amounts are Decimal so the running sums
		' in ImportData stay exact, while dates stay strings.
		Dim result As DataTable = New DataTable
		result.Columns.Add("ORDERNO", GetType(String))
		result.Columns.Add("PAYMENT", GetType(String))
		result.Columns.Add("ORDERDATE", GetType(String))
		result.Columns.Add("SIMEI", GetType(String))
		result.Columns.Add("YUBIN", GetType(String))
		result.Columns.Add("JUSYO", GetType(String))
		result.Columns.Add("TEL", GetType(String))
		result.Columns.Add("EMAIL", GetType(String))
		result.Columns.Add("ZSIMEI", GetType(String))
		result.Columns.Add("ZYUBIN", GetType(String))
		result.Columns.Add("ZJUSYO", GetType(String))
		result.Columns.Add("ZTEL", GetType(String))
		result.Columns.Add("NYUDATE", GetType(String))
		result.Columns.Add("ITEMGAKU", GetType(Decimal))
		result.Columns.Add("SHIPPING", GetType(Decimal))
		result.Columns.Add("HANDLING", GetType(Decimal))
		result.Columns.Add("USEPOINT", GetType(Decimal))
		result.Columns.Add("SEIGAKU", GetType(Decimal))
		result.Columns.Add("NYUGAKU", GetType(Decimal))

		Return result
	End Function

	''' <summary>
	''' 注文明細テーブル作成
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function MakeDetailTable() As DataTable
		' The column order must follow DetailColumnIndex. ITEMNO is an Integer because the insert
		' loop sorts on it.
		Dim result As DataTable = New DataTable
		result.Columns.Add("ORDERNO", GetType(String))
		result.Columns.Add("ITEMNO", GetType(Integer))
		result.Columns.Add("ITEMID", GetType(String))
		result.Columns.Add("ITEMMEI", GetType(String))
		result.Columns.Add("ITEMQTY", GetType(Decimal))
		result.Columns.Add("ITEMPRICE", GetType(Decimal))
		result.Columns.Add("ITEMTANKA", GetType(Decimal))

		Return result
	End Function

	''' <summary>CHUMON のINSERT文と、ChumonParamIndex 順のパラメーター</summary>
	Private Sub MakeChumonSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
		ChumonSQL.MakeInsertSQLParams("CHUMON", ChumonSQL.AmazonChumon, sql, params)
	End Sub
	''' <summary>CHUMON_Z のINSERT文と、ChumonZParamIndex 順のパラメーター</summary>
	Private Sub MakeChumonZSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
		ChumonSQL.MakeInsertSQLParams("CHUMON_Z", ChumonSQL.AmazonChumonZ, sql, params)
	End Sub
	''' <summary>CHUMON_D のINSERT文と、ChumonDParamIndex 順のパラメーター</summary>
	Private Sub MakeChumonDSQLParams(ByRef sql As String, ByRef params() As Database.Parameter)
		ChumonSQL.MakeInsertSQLParams("CHUMON_D", ChumonSQL.AmazonChumonD, sql, params)
	End Sub
	''' <summary>
	''' DBへのパラメータを初期化
	''' </summary>
	''' <param name="params"></param>
	''' <remarks></remarks>
	Private Sub ClearParameters(ByRef params() As Database.Parameter)
		' The array must already exist; ClearParameters sets each value to DBNull, not Nothing.
		For index As Integer = 0 To params.GetUpperBound(0)
			params(index).Value = DBNull.Value
		Next
	End Sub

	''' <summary>
	''' DBに登録されている最新のＩＤを取得します
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetNewId() As Integer
		' SELECT @@IDENTITY returns the last identity made on this connection in any scope. If
		' there is no row, the result stays 0, and a NULL value reaches EmptyToZeroI as an empty
		' string.
		Dim result As Integer = 0
		Dim XmlNs As XNamespace = XNamespace.Get("")
		Dim SQL As XName = XmlNs.GetName("SQL")

		Dim sqlxml As New XElement(SQL)
		sqlxml.Add(<![CDATA[
			SELECT @@IDENTITY
		 ]]>)
		Dim sqltxt As String = sqlxml.Value.Trim().Replace(ControlChars.Tab, " ")

		Using dt As DataTable = _db.Read(sqltxt)
			If 0 < dt.Rows.Count Then
				result = StringLib.EmptyToZeroI(dt.Rows(0)(0).ToString())
			End If
		End Using

		Return result
	End Function

	''' <summary>
	''' 注文ヘッダーテーブル更新行の取得
	''' </summary>
	''' <param name="chumonTable"></param>
	''' <param name="orderno"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetHeaderRow(ByRef chumonTable As DataTable, orderno As String) As DataRow
		' This scans the whole header table and returns the first row with a matching order
		' number, or Nothing if none matches. It is called once per data line.
		Dim result As DataRow = Nothing

		Dim dr = From row As DataRow In chumonTable.AsEnumerable() Where row.Field(Of String)("ORDERNO") = orderno Select row

		For Each row As DataRow In dr
			result = row
			Exit For
		Next

		Return result
	End Function
#End Region

#Region "共通処理"
	Private Sub ImportAmazonTSV_SourceInitialized(sender As Object, e As System.EventArgs) Handles Me.SourceInitialized
		' Scaling is applied when the window's handle is created, before it is first shown.
		CommonClass.WindowScale(Me)
	End Sub
#End Region

End Class
