' Imports the order CSV export chosen by the user into the CHUMON order tables for one selected
' shop, as a WPF window. On load, InitialScreen fills the shop list and restores the last
' directory, shop and delivery-copy option, and ZeiInfo is created. btnImport_Click confirms,
' validates the entry and the CSV header, then runs ImportData inside a database transaction and
' saves the settings only if it succeeds. ImportData first reads every CSV row into four in-memory
' tables: order headers, delivery addresses, line items and per-rate tax totals. It then inserts
' them order by order, linking each child row to the identity of its parent CHUMON row.
' importedOrderNo and the combo box selection are state shared by IsExist, ImportData and the
' button handler during a run.
Imports Tortevex.Tsuhan
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Common.StringLib
Imports Tortevex.Tsuhan.Data
Imports System.IO
Imports System.Text
Imports Microsoft.Win32
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input

''' <summary>
''' Window code-behind; every step runs on the UI thread, so the window is unresponsive while the
''' wait cursor shows during an import.
''' </summary>
Public Class ImportRakutenCSV

	''' <summary>
	''' Connection supplied by the caller; every read, insert, transaction switch and rollback in
	''' this window goes through it.
	''' </summary>
	Private _db As Database = Nothing
	''' <summary>
	''' Rebuilt by GetShopInfo whenever the shop selection changes; ImportData constructs its own
	''' Shop from the selected id rather than reading this field.
	''' </summary>
	Private _shop As Shop = Nothing

	''' <summary>
	''' Ordinal positions of the columns created by MakeChumonTable; the members must stay in the
	''' same order as the Columns.Add calls, because rows are written through these ordinals and
	''' read back later by literal numbers 0 to 21.
	''' </summary>
	Private Enum ChumonColumnIndex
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
		OrderDateTime
		UsePoint8
		UsePoint10
		Coupon8
		Coupon10
	End Enum
	''' <summary>
	''' Ordinals of MakeChumonZTable's columns; the insert loop reads the delivery date and time
	''' fields by the literal numbers 17 to 20, so reordering them also requires changing that loop.
	''' </summary>
	Private Enum ChumonZColumnIndex
		OrderNo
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
	''' Ordinals of MakeChumonDTable's columns; WrappingFlg is used only to sort goods ahead of
	''' wrapping lines and is not inserted.
	''' </summary>
	Private Enum ChumonDColumnIndex
		OrderNo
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
	''' Ordinals of MakeChumonTTable's columns: one order number followed by three slots, each
	''' holding a rate, an amount and a tax.
	''' </summary>
	Private Enum ChumonTColumnIndex
		OrderNo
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
	''' Positions in the parameter array returned by MakeChumonSQLParams; unlike ChumonColumnIndex
	''' it starts with ShopId and has no OrderDateTime, so the two enums cannot be used
	''' interchangeably.
	''' </summary>
	Private Enum ChumonParamIndex
		ShopId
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
	''' Parameter positions for the CHUMON_Z insert; ID receives the identity of the parent CHUMON
	''' row.
	''' </summary>
	Private Enum ChumonZParamIndex
		ID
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
	''' Parameter positions for the CHUMON_D insert; ItemDestNo is filled from the row's delivery
	''' number.
	''' </summary>
	Private Enum ChumonDParamIndex
		ID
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
	''' <summary>
	''' Parameter positions for the CHUMON_T insert.
	''' </summary>
	Private Enum ChumonTParamIndex
		ID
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
	''' Value names stored under Setting.REGKEY.RegNoSelect: the last CSV directory, the last shop
	''' id, and the delivery-copy checkbox saved as "1" or "0".
	''' </summary>
	Private Const RAKUTEN_INITDIR As String = "RakutenDir"
	Private Const RAKUTEN_SHOPID As String = "RakutenShop"
	Private Const RAKUTEN_OPTION1 As String = "RakutenOption1"
	''' <summary>
	''' Starting folder for the file dialog; it is updated whenever a file is picked but is written
	''' back to settings only after a successful import.
	''' </summary>
	Private prevCSVDir As String

	''' <summary>
	''' Order numbers met so far in the current import; btnImport_Click clears it, ImportData adds
	''' to it, and IsExist consults it.
	''' </summary>
	Private importedOrderNo As List(Of String) = New List(Of String)

	''' <summary>
	''' Created in the Loaded handler; ImportData reads its ReducedStartDate, so an import depends
	''' on the window having loaded first.
	''' </summary>
	Private _zeiInfo As ZeiInfo = Nothing

	''' <summary>
	''' The database object is only stored here; nothing is read from it until the window loads.
	''' </summary>
	Public Sub New(ByRef db As Database)
		' この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_db = db
	End Sub
	''' <summary>
	''' The screen is filled before ZeiInfo is created, so a failure while restoring the shop
	''' selection still happens before any tax information exists.
	''' </summary>
	Private Sub ImportRakutenCSV_Loaded(sender As Object, e As RoutedEventArgs) Handles Me.Loaded
		InitialScreen()

		_zeiInfo = New ZeiInfo(_db)
	End Sub

	''' <summary>
	''' Rebuilds the shop list, empties the file box and restores the three saved settings.
	''' </summary>
	Private Sub InitialScreen()

		SetShopId()

		txtFile.Clear()

		' A blank or missing saved directory falls back to the user's desktop.
		prevCSVDir = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RAKUTEN_INITDIR)
		If String.IsNullOrWhiteSpace(prevCSVDir) Then
			prevCSVDir = System.Environment.GetFolderPath(System.Environment.SpecialFolder.Desktop)
		End If

		' Assigning SelectedValue also raises SelectionChanged, which calls GetShopInfo; errors
		' from either call are swallowed, so a saved shop that cannot be loaded leaves the window
		' usable.
		Dim shopID As String = CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RAKUTEN_SHOPID)
		If Not String.IsNullOrWhiteSpace(shopID) Then
			Try
				cboShopId.SelectedValue = shopID
				GetShopInfo()
			Catch
			End Try
		End If
		' Any stored value that converts to a nonzero integer ticks the box; "0" or an empty value
		' leaves it as designed in XAML.
		If StringLib.EmptyToZeroI(CommonClass.GetSettingValue(Setting.REGKEY.RegNoSelect, String.Empty, RAKUTEN_OPTION1)) <> 0 Then
			chkCopyDeli.IsChecked = True
		End If
	End Sub

	''' <summary>
	''' Loads every shop ordered by id into ShopData items. Items is cleared first because WPF
	''' refuses to set ItemsSource while the Items collection still holds entries.
	''' </summary>
	Private Sub SetShopId()
		cboShopId.Items.Clear()

		Dim lists As List(Of ShopData) = New List(Of ShopData)()
		' The XML literal only carries multi-line SQL text; its Value is trimmed and tabs are
		' turned into spaces before it is sent.
		Dim xml As XElement = <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>
		Dim sql As String = xml.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = _db.Read(sql)
			For Each dtRow As DataRow In dt.Rows
				' NullToEmpty guards the ShopData fields against null strings.
				lists.Add(New ShopData(NullToEmpty(dtRow("SHOP_ID").ToString()), NullToEmpty(dtRow("SHOP_NAME").ToString())))
			Next
		End Using

		cboShopId.ItemsSource = lists

	End Sub
	Private Sub btnClose_Click(sender As Object, e As RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub
	''' <summary>
	''' The steps run in a fixed order: confirmation (No is the default button), entry check, CSV
	''' header check, then the transactional import. A failed check returns before the cursor or
	''' transaction is touched.
	''' </summary>
	Private Sub btnImport_Click(sender As Object, e As RoutedEventArgs) Handles btnImport.Click
		If MessageBoxEx.Show(Me, "取り込みますか？", Me.Title, MessageBoxButton.YesNo, MessageBoxImage.Question, MessageBoxResult.No) <> MessageBoxResult.Yes Then
			Return
		End If

		If CheckEntry() = False Then
			Return
		End If

		If CheckValidCSV() = False Then
			Return
		End If

		Dim myCursor = Me.Cursor
		Cursor = Cursors.Wait

		Try
			' Cleared per run so order numbers from an earlier import do not bypass IsExist's
			' database lookup.
			importedOrderNo.Clear()
			' The transaction is switched on before ImportData and off only after all inserts
			' succeed; any exception skips the switch-off and reaches the RollBack in the catch
			' block instead.
			_db.Transaction = True

			ImportData()

			_db.Transaction = False

			' Settings are persisted only after a successful import, so a failed run leaves the
			' previously saved directory, shop and option untouched.
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, prevCSVDir, RAKUTEN_INITDIR)
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, DirectCast(cboShopId.SelectedValue, String), RAKUTEN_SHOPID)
			CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, If(chkCopyDeli.IsChecked = True, "1", "0"), RAKUTEN_OPTION1)

			MessageBoxEx.Show(Me, "終了しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
		Catch ex As Exception
			_db.RollBack()
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			' Restores the cursor whichever way the import ended.
			Cursor = myCursor
		End Try
	End Sub
	''' <summary>
	''' Requires a selected shop and a non-empty path; focus moves to the offending control so the
	''' user can correct it.
	''' </summary>
	Private Function CheckEntry() As Boolean

		If cboShopId.SelectedIndex = -1 Then
			MessageBoxEx.Show(Me, "ショップを選択して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
			Keyboard.Focus(cboShopId)
			Return False
		End If
		If String.IsNullOrEmpty(txtFile.Text) Then
			MessageBoxEx.Show(Me, "取込ファイルを指定して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
			Keyboard.Focus(txtFile)
			Return False
		End If

		Return True
	End Function
	''' <summary>
	''' Checks that the file exists, then lets CSVIndexForRakuten parse it and report IsValid;
	''' ImportData parses the same file again to get its column positions.
	''' </summary>
	Private Function CheckValidCSV() As Boolean

		If Not File.Exists(txtFile.Text) Then
			MessageBoxEx.Show(Me, txtFile.Text & " が見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			Keyboard.Focus(txtFile)
			Return False
		End If

		Dim csvIndexInfo As CSVIndexForRakuten = New CSVIndexForRakuten()

		csvIndexInfo.Parse(txtFile.Text)
		If csvIndexInfo.IsValid = False Then
			MessageBoxEx.Show(Me, "取込ファイルが誤っています。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			Keyboard.Focus(txtFile)
			Return False
		End If

		Return True
	End Function
	''' <summary>
	''' Opens a single-file picker starting in prevCSVDir; cancelling leaves both the path and the
	''' remembered directory unchanged.
	''' </summary>
	Private Sub btnRef_Click(sender As Object, e As RoutedEventArgs) Handles btnRef.Click
		Dim dlg As OpenFileDialog = New OpenFileDialog()

		dlg.AddExtension = True
		dlg.CheckPathExists = True
		dlg.CheckFileExists = True
		dlg.Filter = "CSVファイル (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
		dlg.FilterIndex = 0
		dlg.InitialDirectory = prevCSVDir
		dlg.Multiselect = False
		dlg.ReadOnlyChecked = False
		dlg.RestoreDirectory = True
		dlg.ShowReadOnly = False
		dlg.FileName = String.Empty
		dlg.Title = "取込ファイル"

		' ShowDialog returns a nullable Boolean, so only an explicit True counts as a choice.
		If dlg.ShowDialog(Me) = True Then
			txtFile.Text = dlg.FileName
			' The chosen file's folder becomes the dialog start folder for the rest of the
			' session.
			prevCSVDir = New FileInfo(dlg.FileName).DirectoryName
		End If

		Keyboard.Focus(txtFile)
	End Sub

	''' <summary>
	''' Works in two phases. Reading: each data row is added to the in-memory tables, creating a
	''' header and tax row when the order number changes, a delivery row when the recipient is new
	''' for that order, one goods line, and possibly wrapping lines. Writing: headers are inserted
	''' in sorted order, each followed by its delivery, detail and tax rows tagged with the new
	''' identity.
	''' </summary>
	Private Sub ImportData()

		' Each column position is resolved from the header; an optional column that is absent
		' yields -1, which is why every optional read is guarded by a -1 < test.
		Dim csvIndex As CSVIndexForRakuten = New CSVIndexForRakuten()
		csvIndex.Parse(txtFile.Text)

		' Its ReducedKbn decides which bucket a lump-sum point or coupon amount goes to when the
		' per-rate columns cannot be used.
		Dim currentShop As Shop = New Shop(_db, DirectCast(cboShopId.SelectedValue, String))

		Dim orderRow As DataRow
		Dim detailRow As DataRow
		Dim taxRow As DataRow
		Dim soufuRow As DataRow
		' recNo holds the identity of the current CHUMON row; detailno numbers the lines within an
		' order; setOrderNo records orders whose first row has been processed, so wrapping lines
		' are added at most once per order.
		Dim recNo As Integer = 0
		Dim detailno As Short = 0
		Dim soufuNo As Integer = 0
		Dim prevOrderno As String = String.Empty
		Dim chumonOrderno As String = String.Empty
		Dim orders As String() = Nothing
		Dim itemVar1 As String = String.Empty
		Dim itemVar2 As String = String.Empty
		Dim hdeliYmd As String = String.Empty
		Dim hdeliTime As String = String.Empty
		Dim wrappingName As String = String.Empty
		Dim ribbonName As String = String.Empty
		Dim noshiStr As String = String.Empty
		Dim setOrderNo As List(Of String) = New List(Of String)

		' The four working tables live only for this call and are disposed when it ends, even on
		' failure.
		Using orderTable As DataTable = MakeChumonTable(), soufuTable As DataTable = MakeChumonZTable(), detailTable As DataTable = MakeChumonDTable(), taxTable As DataTable = MakeChumonTTable()

			' The file is read in Windows code page 932 as comma-delimited text with quoted fields
			' and untrimmed values.
			Using reader As Microsoft.VisualBasic.FileIO.TextFieldParser = New Microsoft.VisualBasic.FileIO.TextFieldParser(txtFile.Text, Encoding.GetEncoding(932))
				reader.TextFieldType = Microsoft.VisualBasic.FileIO.FieldType.Delimited
				reader.Delimiters = New String() {","}
				reader.HasFieldsEnclosedInQuotes = True
				reader.TrimWhiteSpace = False

				' The first record is the header line, already parsed by CSVIndexForRakuten, and
				' is skipped.
				Dim headerSkip As Boolean = False
				While Not reader.EndOfData
					orders = reader.ReadFields

					If headerSkip = False Then
						headerSkip = True
					Else
						' The order number, cut to 30 characters, is the key that links rows
						' across all four tables and the sort.
						chumonOrderno = CutString(orders(csvIndex.orderno), 30)
						' Rows of orders already stored for this shop are skipped; rows of orders
						' first met in this file pass even on their second and later rows.
						If IsExist(chumonOrderno) = False Then

							If importedOrderNo.Contains(chumonOrderno) = False Then
								importedOrderNo.Add(chumonOrderno)
							End If

							' Header, tax row and line numbering are set up only when the order
							' number differs from the previous row's, so an order's rows are
							' expected to be adjacent; a repeat after another order starts a fresh
							' header and restarts numbering at 1.
							If String.Compare(chumonOrderno, prevOrderno) <> 0 Then
								orderRow = orderTable.NewRow
								orderRow(ChumonColumnIndex.OrderNo) = chumonOrderno
								' Stored as a normalized date string; if it cannot be parsed, the
								' raw text is kept.
								orderRow(ChumonColumnIndex.OrderDate) = AdjustOrderDate(orders(csvIndex.orderdate))
								' Kept only as a sort key for the insert order; it is not written
								' to CHUMON.
								If -1 < csvIndex.orderdatetime Then
									orderRow(ChumonColumnIndex.OrderDateTime) = orders(csvIndex.orderdatetime).Trim
								End If
								' Family and given name joined by a full-width space and cut to 50
								' characters.
								orderRow(ChumonColumnIndex.Simei) = CutString(orders(csvIndex.simei_myoji) & "　" & orders(csvIndex.simei_namae), 50)
								If -1 < csvIndex.simei_myoji_kana Then
									orderRow(ChumonColumnIndex.SimeiKana) = CutString(orders(csvIndex.simei_myoji_kana) & "　" & orders(csvIndex.simei_namae_kana), 50)
								End If
								orderRow(ChumonColumnIndex.Email) = CutString(orders(csvIndex.email), 255)
								' Both postal parts must be present; they are zero-padded to 3 and
								' 4 digits, e.g. "12" and "345" become "012-0345".
								If Not String.IsNullOrEmpty(orders(csvIndex.yubin1)) AndAlso Not String.IsNullOrEmpty(orders(csvIndex.yubin2)) Then
									orderRow(ChumonColumnIndex.Yubin) = orders(csvIndex.yubin1).PadLeft(3, "0"c) & "-" & orders(csvIndex.yubin2).PadLeft(4, "0"c)
								Else
									orderRow(ChumonColumnIndex.Yubin) = String.Empty
								End If
								' Prefecture, city and street are joined without separators and
								' cut to 255 characters.
								orderRow(ChumonColumnIndex.Jusyo) = CutString(orders(csvIndex.prefecture) & orders(csvIndex.city) & orders(csvIndex.tyoiki), 255)
								' All three phone parts must be present. AddZero restores a
								' dropped leading zero and the last part is padded to 4, so "3",
								' "1234" and "56" give "03-1234-0056".
								If Not String.IsNullOrEmpty(orders(csvIndex.tel1)) AndAlso Not String.IsNullOrEmpty(orders(csvIndex.tel2)) AndAlso Not String.IsNullOrEmpty(orders(csvIndex.tel3)) Then
									orderRow(ChumonColumnIndex.Tel) = AddZero(orders(csvIndex.tel1)) & "-" & orders(csvIndex.tel2) & "-" & orders(csvIndex.tel3).PadLeft(4, "0"c)
								Else
									orderRow(ChumonColumnIndex.Tel) = String.Empty
								End If
								' Case-insensitive text comparison; only this one payment name is
								' shortened, all others are kept and cut to 50 characters.
								If StrComp(orders(csvIndex.payment), "クレジットカード", vbTextCompare) = 0 Then
									orderRow(ChumonColumnIndex.Payment) = "クレジット"
								Else
									orderRow(ChumonColumnIndex.Payment) = CutString(orders(csvIndex.payment), 50)
								End If
								orderRow(ChumonColumnIndex.Iken) = orders(csvIndex.comment)
								' When a separate tax column exists it is added in, e.g. 1000
								' items plus 80 tax gives ITEMGAKU 1080.
								orderRow(ChumonColumnIndex.ItemGaku) = EmptyToZeroD(orders(csvIndex.itemgaku))
								If -1 < csvIndex.tax Then
									orderRow(ChumonColumnIndex.ItemGaku) = EmptyToZeroD(orderRow(ChumonColumnIndex.ItemGaku).ToString) + EmptyToZeroD(orders(csvIndex.tax))
								End If
								' EmptyToZeroD returning -9999 is treated as unusable and stored
								' as 0; the same test guards handling and the tax amounts below.
								If EmptyToZeroD(orders(csvIndex.shipping)) <> -9999 Then
									orderRow(ChumonColumnIndex.Shipping) = EmptyToZeroD(orders(csvIndex.shipping))
								Else
									orderRow(ChumonColumnIndex.Shipping) = 0D
								End If
								If EmptyToZeroD(orders(csvIndex.handling)) <> -9999 Then
									orderRow(ChumonColumnIndex.Handling) = EmptyToZeroD(orders(csvIndex.handling))
								Else
									orderRow(ChumonColumnIndex.Handling) = 0D
								End If
								' Up to two optional fee columns are added onto the handling
								' charge, e.g. 0 + 300 + 0 gives 300.
								If -1 < csvIndex.atobarai_tesuryo Then
									orderRow(ChumonColumnIndex.Handling) = EmptyToZeroD(orderRow(ChumonColumnIndex.Handling).ToString) + EmptyToZeroD(orders(csvIndex.atobarai_tesuryo))
								End If
								If -1 < csvIndex.atobarai_orderfutan Then
									orderRow(ChumonColumnIndex.Handling) = EmptyToZeroD(orderRow(ChumonColumnIndex.Handling).ToString) + EmptyToZeroD(orders(csvIndex.atobarai_orderfutan))
								End If
								' When both per-rate point columns exist but either cannot be
								' read, the whole usepoint amount goes to one bucket: UsePoint8 if
								' the shop's ReducedKbn is 1, else UsePoint10. Otherwise the
								' per-rate values are used and Point0, if present, is added to
								' UsePoint10.
								If (-1 < csvIndex.Point8) AndAlso (-1 < csvIndex.Point10) Then
									If (EmptyToZeroD(orders(csvIndex.Point8)) = -9999) OrElse (EmptyToZeroD(orders(csvIndex.Point10)) = -9999) Then
										If currentShop.ReducedKbn = 1 Then
											orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.usepoint))
											orderRow(ChumonColumnIndex.UsePoint10) = 0D
										Else
											orderRow(ChumonColumnIndex.UsePoint8) = 0D
											orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orders(csvIndex.usepoint))
										End If
									Else
										If -1 < csvIndex.Point8 Then
											orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.Point8))
										ElseIf -1 < csvIndex.usepoint Then
											orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.usepoint))
										End If

										If -1 < csvIndex.Point10 Then
											orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orders(csvIndex.Point10))
										End If
										If -1 < csvIndex.Point0 Then
											orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint10).ToString) + EmptyToZeroD(orders(csvIndex.Point0))
										End If
									End If
								Else
									' With at most one per-rate column present, usepoint stands in
									' for a missing Point8, and UsePoint10 is left unset (DBNull)
									' if neither Point10 nor Point0 exists.
									If -1 < csvIndex.Point8 Then
										orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.Point8))
									ElseIf -1 < csvIndex.usepoint Then
										orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.usepoint))
									End If

									If -1 < csvIndex.Point10 Then
										orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orders(csvIndex.Point10))
									End If

									If -1 < csvIndex.Point0 Then
										orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint10).ToString) + EmptyToZeroD(orders(csvIndex.Point0))
									End If
								End If
								' Total points are the sum of the two buckets, e.g. 200 + 300 =
								' 500.
								orderRow(ChumonColumnIndex.UsePoint) = EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint8).ToString) + EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint10).ToString)

								' If the buckets sum to zero but the lump-sum column is nonzero,
								' the lump sum is moved into one bucket chosen by ReducedKbn, e.g.
								' usepoint 500 with ReducedKbn 0 gives UsePoint8 0 and UsePoint10
								' 500.
								If EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint).ToString) = 0 AndAlso EmptyToZeroD(orders(csvIndex.usepoint)) <> 0 Then
									If currentShop.ReducedKbn = 1 Then
										orderRow(ChumonColumnIndex.UsePoint8) = EmptyToZeroD(orders(csvIndex.usepoint))
										orderRow(ChumonColumnIndex.UsePoint10) = 0D
									Else
										orderRow(ChumonColumnIndex.UsePoint8) = 0D
										orderRow(ChumonColumnIndex.UsePoint10) = EmptyToZeroD(orders(csvIndex.usepoint))
									End If
								End If

								' Coupons follow the same rules as points, with coupon_gaku as the
								' lump sum and Coupon0 added into Coupon10.
								If (-1 < csvIndex.Coupon8) AndAlso (-1 < csvIndex.Coupon10) Then
									If (EmptyToZeroD(orders(csvIndex.Coupon8)) = -9999) OrElse (EmptyToZeroD(orders(csvIndex.Coupon10)) = -9999) Then
										If currentShop.ReducedKbn = 1 Then
											orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
											orderRow(ChumonColumnIndex.Coupon10) = 0D
										Else
											orderRow(ChumonColumnIndex.Coupon8) = 0D
											orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
										End If
									Else
										If -1 < csvIndex.Coupon8 Then
											orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.Coupon8))
										ElseIf -1 < csvIndex.coupon_gaku Then
											orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
										End If

										If -1 < csvIndex.Coupon10 Then
											orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orders(csvIndex.Coupon10))
										End If

										If -1 < csvIndex.Coupon0 Then
											orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon10).ToString) + EmptyToZeroD(orders(csvIndex.Coupon0))
										End If
									End If
								Else
									If -1 < csvIndex.Coupon8 Then
										orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.Coupon8))
									ElseIf -1 < csvIndex.coupon_gaku Then
										orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
									End If

									If -1 < csvIndex.Coupon10 Then
										orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orders(csvIndex.Coupon10))
									End If

									If -1 < csvIndex.Coupon0 Then
										orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon10).ToString) + EmptyToZeroD(orders(csvIndex.Coupon0))
									End If
								End If
								' Total coupon is the sum of the two coupon buckets.
								orderRow(ChumonColumnIndex.Coupon) = EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon8).ToString) + EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon10).ToString)

								' Same zero-total fallback as for points, using coupon_gaku.
								If (EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon).ToString) = 0) AndAlso (EmptyToZeroD(orders(csvIndex.coupon_gaku)) <> 0) Then
									If currentShop.ReducedKbn = 1 Then
										orderRow(ChumonColumnIndex.Coupon8) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
										orderRow(ChumonColumnIndex.Coupon10) = 0D
									Else
										orderRow(ChumonColumnIndex.Coupon8) = 0D
										orderRow(ChumonColumnIndex.Coupon10) = EmptyToZeroD(orders(csvIndex.coupon_gaku))
									End If
								End If

								' An unreadable billed amount is rebuilt: items + tax + shipping +
								' handling - points - coupon, e.g. 1000 + 80 + 500 + 0 - 100 - 0 =
								' 1480.
								If EmptyToZeroD(orders(csvIndex.seigaku)) <> -9999 Then
									orderRow(ChumonColumnIndex.SeiGaku) = EmptyToZeroD(orders(csvIndex.seigaku))
								Else
									orderRow(ChumonColumnIndex.SeiGaku) = EmptyToZeroD(orders(csvIndex.itemgaku)) + EmptyToZeroD(orders(csvIndex.tax)) + EmptyToZeroD(orderRow(ChumonColumnIndex.Shipping).ToString) _
										+ EmptyToZeroD(orderRow(ChumonColumnIndex.Handling).ToString) - EmptyToZeroD(orderRow(ChumonColumnIndex.UsePoint).ToString) - EmptyToZeroD(orderRow(ChumonColumnIndex.Coupon).ToString)
								End If
								' The header's TAX is always stored as 0.
								orderRow(ChumonColumnIndex.Tax) = 0

								orderTable.Rows.Add(orderRow)

								' The detailRow variable is reused here for the order's single
								' tax-table row.
								detailRow = taxTable.NewRow
								detailRow(ChumonTColumnIndex.OrderNo) = chumonOrderno
								' Orders dated on or after ZeiInfo.ReducedStartDate put the 10
								' columns in slot 1 and the 8 columns in slot 2; earlier orders
								' put the 8 columns in slot 1 and zero slot 2. Date.Parse throws
								' on an unparsable order date, which aborts the whole import.
								If _zeiInfo.ReducedStartDate <= Date.Parse(AdjustOrderDate(orders(csvIndex.orderdate))) Then
									If -1 < csvIndex.ZeiRate10 Then
										' The CSV rate is a fraction and is stored here as a
										' percentage, e.g. 0.1 becomes 10, as is the per-line TaxRate.
										detailRow(ChumonTColumnIndex.ZeiRate1) = EmptyToZeroD(orders(csvIndex.ZeiRate10)) * 100
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1) = 0D
									End If
									' A missing or unreadable amount or tax column stores 0 for
									' that slot.
									If (-1 < csvIndex.SeiKin10) AndAlso (EmptyToZeroD(orders(csvIndex.SeiKin10)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate1Kin) = EmptyToZeroD(orders(csvIndex.SeiKin10))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1Kin) = 0D
									End If
									If (-1 < csvIndex.SeiZei10) AndAlso (EmptyToZeroD(orders(csvIndex.SeiZei10)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate1Zei) = EmptyToZeroD(orders(csvIndex.SeiZei10))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1Zei) = 0D
									End If

									If -1 < csvIndex.ZeiRate8 Then
										detailRow(ChumonTColumnIndex.ZeiRate2) = EmptyToZeroD(orders(csvIndex.ZeiRate8)) * 100
									Else
										detailRow(ChumonTColumnIndex.ZeiRate2) = 0D
									End If
									If (-1 < csvIndex.SeiKin8) AndAlso (EmptyToZeroD(orders(csvIndex.SeiKin8)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate2Kin) = EmptyToZeroD(orders(csvIndex.SeiKin8))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate2Kin) = 0D
									End If
									If (-1 < csvIndex.SeiZei8) AndAlso (EmptyToZeroD(orders(csvIndex.SeiZei8)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate2Zei) = EmptyToZeroD(orders(csvIndex.SeiZei8))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate2Zei) = 0D
									End If

								Else
									If -1 < csvIndex.ZeiRate8 Then
										detailRow(ChumonTColumnIndex.ZeiRate1) = EmptyToZeroD(orders(csvIndex.ZeiRate8)) * 100
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1) = 0D
									End If
									If (-1 < csvIndex.SeiKin8) AndAlso (EmptyToZeroD(orders(csvIndex.SeiKin8)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate1Kin) = EmptyToZeroD(orders(csvIndex.SeiKin8))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1Kin) = 0D
									End If
									If (-1 < csvIndex.SeiZei8) AndAlso (EmptyToZeroD(orders(csvIndex.SeiZei8)) <> -9999) Then
										detailRow(ChumonTColumnIndex.ZeiRate1Zei) = EmptyToZeroD(orders(csvIndex.SeiZei8))
									Else
										detailRow(ChumonTColumnIndex.ZeiRate1Zei) = 0D
									End If
									detailRow(ChumonTColumnIndex.ZeiRate2) = 0D
									detailRow(ChumonTColumnIndex.ZeiRate2Kin) = 0D
									detailRow(ChumonTColumnIndex.ZeiRate2Zei) = 0D
								End If
								' Slot 3 is always zero in this import.
								detailRow(ChumonTColumnIndex.ZeiRate3) = 0D
								detailRow(ChumonTColumnIndex.ZeiRate3Kin) = 0D
								detailRow(ChumonTColumnIndex.ZeiRate3Zei) = 0D

								taxTable.Rows.Add(detailRow)

								' Updated only when a new header is created, which is what groups
								' the following rows into this order.
								prevOrderno = chumonOrderno
								detailno = 0
							End If

							' Looks for a delivery row of this order whose raw name, postal,
							' address and phone parts all equal this row's; a match reuses its
							' number so items to the same recipient share one delivery record.
							soufuNo = GetSoufuNo(soufuTable, chumonOrderno, orders(csvIndex.zsimei_myoji), _
								orders(csvIndex.zsimei_namae), orders(csvIndex.zyubin1), orders(csvIndex.zyubin2), orders(csvIndex.zprefecture), orders(csvIndex.zcity), _
								orders(csvIndex.ztyoiki), orders(csvIndex.ztel1), orders(csvIndex.ztel2), orders(csvIndex.ztel3))

							If soufuNo = -1 Then

								' A new recipient gets the highest number used so far in this
								' order plus one, starting at 1.
								soufuNo = GetNewSoufuNo(soufuTable, chumonOrderno)

								soufuRow = soufuTable.NewRow
								soufuRow(ChumonZColumnIndex.OrderNo) = chumonOrderno
								soufuRow(ChumonZColumnIndex.SoufuNo) = soufuNo
								' Formatted like the buyer fields, but without the emptiness
								' checks, so empty parts still produce hyphens, e.g. "000-0000"
								' for empty postal parts.
								soufuRow(ChumonZColumnIndex.Simei) = CutString(orders(csvIndex.zsimei_myoji) & "　" & orders(csvIndex.zsimei_namae), 50)
								soufuRow(ChumonZColumnIndex.Yubin) = orders(csvIndex.zyubin1).PadLeft(3, "0"c) & "-" & orders(csvIndex.zyubin2).PadLeft(4, "0"c)
								soufuRow(ChumonZColumnIndex.Jusyo) = CutString(orders(csvIndex.zprefecture) & orders(csvIndex.zcity) & orders(csvIndex.ztyoiki), 255)
								soufuRow(ChumonZColumnIndex.Tel) = AddZero(orders(csvIndex.ztel1)) & "-" & orders(csvIndex.ztel2) & "-" & orders(csvIndex.ztel3).PadLeft(4, "0"c)
								soufuRow(ChumonZColumnIndex.Noshi) = orders(csvIndex.noshi)
								wrappingName = String.Empty
								ribbonName = String.Empty
								' Wrapping is mentioned in the noshi text only when its price
								' column exists and the price is 0; priced wrapping becomes a
								' separate detail line below. The name falls back to the type
								' column when the name is empty.
								If -1 < csvIndex.wrapping_price_hoso AndAlso EmptyToZeroD(orders(csvIndex.wrapping_price_hoso)) = 0 Then
									If -1 < csvIndex.wrapping_name_hoso Then
										wrappingName = orders(csvIndex.wrapping_name_hoso)
									End If
									If wrappingName.Length = 0 AndAlso -1 < csvIndex.wrapping_type_hoso Then
										wrappingName = orders(csvIndex.wrapping_type_hoso)
									End If
								End If
								If -1 < csvIndex.wrapping_price_ribbon AndAlso EmptyToZeroD(orders(csvIndex.wrapping_price_ribbon)) = 0 Then
									If -1 < csvIndex.wrapping_name_ribbon Then
										ribbonName = orders(csvIndex.wrapping_name_ribbon)
									End If
									If ribbonName.Length = 0 AndAlso -1 < csvIndex.wrapping_type_ribbon Then
										ribbonName = orders(csvIndex.wrapping_type_ribbon)
									End If
								End If
								' Noshi, wrapping and ribbon texts are joined with line breaks,
								' skipping empty ones, e.g. noshi "A", wrapping "B" and no ribbon
								' give "A", a line break, then "B".
								If wrappingName.Length <> 0 OrElse ribbonName.Length <> 0 Then
									noshiStr = NullToEmpty(soufuRow(ChumonZColumnIndex.Noshi).ToString)

									If wrappingName.Length <> 0 Then
										If noshiStr.Length <> 0 Then
											noshiStr = noshiStr & ControlChars.NewLine
										End If
										noshiStr = noshiStr & wrappingName
									End If
									If ribbonName.Length <> 0 Then
										If noshiStr.Length <> 0 Then
											noshiStr = noshiStr & ControlChars.NewLine
										End If
										noshiStr = noshiStr & ribbonName
									End If

									soufuRow(ChumonZColumnIndex.Noshi) = noshiStr
								End If
								' The raw parts are kept so GetSoufuNo can compare later rows
								' against this recipient.
								soufuRow(ChumonZColumnIndex.SimeiMyoji) = orders(csvIndex.zsimei_myoji)
								soufuRow(ChumonZColumnIndex.SimeiNamae) = orders(csvIndex.zsimei_namae)
								soufuRow(ChumonZColumnIndex.Yubin1) = orders(csvIndex.zyubin1)
								soufuRow(ChumonZColumnIndex.Yubin2) = orders(csvIndex.zyubin2)
								soufuRow(ChumonZColumnIndex.Prefecture) = orders(csvIndex.zprefecture)
								soufuRow(ChumonZColumnIndex.City) = orders(csvIndex.zcity)
								soufuRow(ChumonZColumnIndex.Tyoiki) = orders(csvIndex.ztyoiki)
								soufuRow(ChumonZColumnIndex.Tel1) = orders(csvIndex.ztel1)
								soufuRow(ChumonZColumnIndex.Tel2) = orders(csvIndex.ztel2)
								soufuRow(ChumonZColumnIndex.Tel3) = orders(csvIndex.ztel3)
								' Fills the requested delivery date and time from the dedicated
								' columns or from the buyer's comment.
								SetDeliYmdTime(csvIndex, orders, hdeliYmd, hdeliTime)
								soufuRow(ChumonZColumnIndex.HDeliYmd) = hdeliYmd
								soufuRow(ChumonZColumnIndex.HDeliTime) = hdeliTime
								' When the option is ticked, the requested date and time are also
								' copied into the actual delivery fields.
								If chkCopyDeli.IsChecked = True Then
									soufuRow(ChumonZColumnIndex.DeliYmd) = hdeliYmd
									soufuRow(ChumonZColumnIndex.DeliTime) = hdeliTime
								Else
									soufuRow(ChumonZColumnIndex.DeliYmd) = String.Empty
									soufuRow(ChumonZColumnIndex.DeliTime) = String.Empty
								End If

								soufuTable.Rows.Add(soufuRow)
							Else
								' 同一送付先にはノシ情報の追加はしない
							End If

							' Every CSV row is one goods line; its number counts up from 1 within
							' the order, and wrapping lines take the next numbers.
							detailno = detailno + 1
							' Splits the variation text into the color and size fields.
							ParseVariation(orders(csvIndex.item_variation), itemVar1, itemVar2)

							detailRow = detailTable.NewRow
							detailRow(ChumonDColumnIndex.OrderNo) = chumonOrderno
							detailRow(ChumonDColumnIndex.ItemNo) = detailno
							' A blank item number falls back to the item id column; if neither
							' gives a value, ItemId stays DBNull and is later inserted as an empty
							' string.
							If Not String.IsNullOrWhiteSpace(orders(csvIndex.item_no)) Then
								detailRow(ChumonDColumnIndex.ItemId) = CutString(orders(csvIndex.item_no), 30)
							ElseIf -1 < csvIndex.Item_id Then
								detailRow(ChumonDColumnIndex.ItemId) = CutString(orders(csvIndex.Item_id), 30)
							End If
							detailRow(ChumonDColumnIndex.ItemMei) = CutString(orders(csvIndex.item_name), 50)
							detailRow(ChumonDColumnIndex.ItemTanka) = EmptyToZeroD(orders(csvIndex.item_tanka))
							detailRow(ChumonDColumnIndex.ItemQty) = EmptyToZeroD(orders(csvIndex.item_qty))
							detailRow(ChumonDColumnIndex.ItemPrice) = EmptyToZeroD(orders(csvIndex.item_tanka)) * EmptyToZeroD(orders(csvIndex.item_qty))
							detailRow(ChumonDColumnIndex.ItemColor) = itemVar1
							detailRow(ChumonDColumnIndex.ItemSize) = itemVar2
							detailRow(ChumonDColumnIndex.ItemSoufuNo) = soufuNo
							detailRow(ChumonDColumnIndex.ItemRecNo) = orders(csvIndex.recno)
							' Unit price and line total are finally taken from the tax-inclusive
							' unit price, replacing the values set above, e.g. 1080 × 2 gives
							' 2160.
							detailRow(ChumonDColumnIndex.ItemTanka) = EmptyToZeroD(orders(csvIndex.ZeikomiTanka))
							detailRow(ChumonDColumnIndex.ItemPrice) = EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemTanka).ToString) * EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemQty).ToString)	'税込単価×数量

							detailRow(ChumonDColumnIndex.ItemTax) = 2 'ShohinTax.INCLUDE

							' The CSV rate is a fraction stored as a percentage, e.g. 0.08 becomes
							' 8; without the column, TAXRATE stays DBNull and is inserted as 0.
							If -1 < csvIndex.ZeiRate Then
								detailRow(ChumonDColumnIndex.TaxRate) = EmptyToZeroD(orders(csvIndex.ZeiRate)) * 100
							End If
							' Set to 1 only for orders from the fixed cut-over date onward whose
							' rate reads exactly 0.08; otherwise 0.
							detailRow(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orders, csvIndex.ZeiRate, csvIndex)
							' 0 marks goods, 1 paid wrapping paper and 2 paid ribbon; the insert
							' phase sorts on this so goods come first.
							detailRow(ChumonDColumnIndex.WrappingFlg) = 0

							detailTable.Rows.Add(detailRow)

							' Because setOrderNo gains the order number at the end of every
							' processed row, only the first row of an order can add wrapping
							' lines, and only when the wrapping price is nonzero.
							If (setOrderNo.Contains(chumonOrderno) = False) AndAlso (-1 < csvIndex.wrapping_price_hoso) AndAlso (EmptyToZeroD(orders(csvIndex.wrapping_price_hoso)) <> 0) Then
								detailno = detailno + 1
								detailRow = detailTable.NewRow
								detailRow(ChumonDColumnIndex.OrderNo) = chumonOrderno
								detailRow(ChumonDColumnIndex.ItemNo) = detailno
								' Wrapping lines carry the fixed item id "wrapping" with quantity
								' 1 and the same delivery number and record number as the goods
								' row.
								detailRow(ChumonDColumnIndex.ItemId) = "wrapping"
								' The name column wins over the type column; with neither, a fixed
								' wrapping-paper label is used.
								If -1 < csvIndex.wrapping_name_hoso Then
									detailRow(ChumonDColumnIndex.ItemMei) = CutString(orders(csvIndex.wrapping_name_hoso), 50)
								ElseIf -1 < csvIndex.wrapping_type_hoso Then
									detailRow(ChumonDColumnIndex.ItemMei) = CutString(orders(csvIndex.wrapping_type_hoso), 50)
								Else
									detailRow(ChumonDColumnIndex.ItemMei) = "包装紙"
								End If
								detailRow(ChumonDColumnIndex.ItemQty) = 1D
								detailRow(ChumonDColumnIndex.ItemColor) = String.Empty
								detailRow(ChumonDColumnIndex.ItemSize) = String.Empty
								detailRow(ChumonDColumnIndex.ItemSoufuNo) = soufuNo
								detailRow(ChumonDColumnIndex.ItemRecNo) = orders(csvIndex.recno)
								' Returns the price including tax, adding the wrapping's tax
								' amount unless the row marks the price as tax-inclusive.
								detailRow(ChumonDColumnIndex.ItemTanka) = ChangeTaxIncludeTanka(csvIndex.wrapping_price_hoso, csvIndex.wrapping_taxkbn_hoso, csvIndex.Wrapping1ZeiKin, orders)
								detailRow(ChumonDColumnIndex.ItemPrice) = EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemTanka).ToString) * EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemQty).ToString)
								detailRow(ChumonDColumnIndex.ItemTax) = 2	'ShohinTax.INCLUDE
								If -1 < csvIndex.Wrapping1ZeiRate Then
									detailRow(ChumonDColumnIndex.TaxRate) = EmptyToZeroD(orders(csvIndex.Wrapping1ZeiRate)) * 100
								End If
								detailRow(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orders, csvIndex.Wrapping1ZeiRate, csvIndex)
								detailRow(ChumonDColumnIndex.WrappingFlg) = 1
								detailTable.Rows.Add(detailRow)
							End If

							' Same as the paper wrapping line, for the ribbon columns, flagged
							' with 2.
							If (setOrderNo.Contains(chumonOrderno) = False) AndAlso (-1 < csvIndex.wrapping_price_ribbon) AndAlso (EmptyToZeroD(orders(csvIndex.wrapping_price_ribbon)) <> 0) Then
								detailno = detailno + 1
								detailRow = detailTable.NewRow
								detailRow(ChumonDColumnIndex.OrderNo) = chumonOrderno
								detailRow(ChumonDColumnIndex.ItemNo) = detailno
								detailRow(ChumonDColumnIndex.ItemId) = "wrapping"
								If -1 < csvIndex.wrapping_name_ribbon Then
									detailRow(ChumonDColumnIndex.ItemMei) = CutString(orders(csvIndex.wrapping_name_ribbon), 50)
								ElseIf -1 < csvIndex.wrapping_type_ribbon Then
									detailRow(ChumonDColumnIndex.ItemMei) = CutString(orders(csvIndex.wrapping_type_ribbon), 50)
								Else
									detailRow(ChumonDColumnIndex.ItemMei) = "包装紙"
								End If
								detailRow(ChumonDColumnIndex.ItemQty) = 1D
								detailRow(ChumonDColumnIndex.ItemColor) = String.Empty
								detailRow(ChumonDColumnIndex.ItemSize) = String.Empty
								detailRow(ChumonDColumnIndex.ItemSoufuNo) = soufuNo
								detailRow(ChumonDColumnIndex.ItemRecNo) = orders(csvIndex.recno)
								detailRow(ChumonDColumnIndex.ItemTanka) = ChangeTaxIncludeTanka(csvIndex.wrapping_price_ribbon, csvIndex.wrapping_taxkbn_ribbon, csvIndex.Wrapping2ZeiKin, orders)
								detailRow(ChumonDColumnIndex.ItemPrice) = EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemTanka).ToString) * EmptyToZeroD(detailRow(ChumonDColumnIndex.ItemQty).ToString)
								detailRow(ChumonDColumnIndex.ItemTax) = 2	'ShohinTax.INCLUDE
								If -1 < csvIndex.Wrapping2ZeiRate Then
									detailRow(ChumonDColumnIndex.TaxRate) = EmptyToZeroD(orders(csvIndex.Wrapping2ZeiRate)) * 100
								End If
								detailRow(ChumonDColumnIndex.ReducedKbn) = ConvertRedcuedKbn(orders, csvIndex.Wrapping2ZeiRate, csvIndex)
								detailRow(ChumonDColumnIndex.WrappingFlg) = 2
								detailTable.Rows.Add(detailRow)
							End If
							' Added on every row, with duplicates; it is only ever checked with
							' Contains.
							setOrderNo.Add(chumonOrderno)

						End If
					End If

				End While
				reader.Close()
			End Using

			' Inserts follow this sort, so identities rise in order-time order when that column
			' exists. Both keys are strings, so the time text sorts by character.
			Dim sortChumonTable As DataView = New DataView(orderTable)

			If -1 < csvIndex.orderdatetime Then
				sortChumonTable.Sort = "ORDERDATETIME, ORDERNO"
			Else
				sortChumonTable.Sort = "ORDERNO"
			End If

			' Each INSERT statement and its parameter array are built once and reused for every
			' row of its table.
			Dim insertChumonSql As String = String.Empty
			Dim insertChumonParams() As Database.Parameter = Nothing
			MakeChumonSQLParams(insertChumonSql, insertChumonParams)

			Dim insertChumonZSql As String = String.Empty
			Dim insertChumonZParams() As Database.Parameter = Nothing
			MakeChumonZSQLParams(insertChumonZSql, insertChumonZParams)

			Dim insertChumonDSql As String = String.Empty
			Dim insertChumonDParams() As Database.Parameter = Nothing
			MakeChumonDSQLParams(insertChumonDSql, insertChumonDParams)

			Dim insertChumonTSql As String = String.Empty
			Dim insertChumonTParams() As Database.Parameter = Nothing
			MakeChumonTSQLParams(insertChumonTSql, insertChumonTParams)

			Dim chumonDSequenceNo As Integer = 0
			' For each order: insert the header, read its identity, then insert its delivery,
			' detail and tax rows.
			For Each drv As DataRowView In sortChumonTable
				orderRow = drv.Row

				' Every parameter is reset to DBNull first so no value from the previous order can
				' carry over.
				ClearParameters(insertChumonParams)
				insertChumonParams(ChumonParamIndex.ShopId).Value = DirectCast(cboShopId.SelectedValue, String)
				' The literal ordinals follow ChumonColumnIndex; 17 (ORDERDATETIME) is skipped
				' because it is only a sort key.
				insertChumonParams(ChumonParamIndex.OrderNo).Value = NullToEmpty(orderRow(0).ToString)
				insertChumonParams(ChumonParamIndex.OrderDate).Value = NullToEmpty(orderRow(1).ToString)
				insertChumonParams(ChumonParamIndex.Simei).Value = NullToEmpty(orderRow(2).ToString)
				insertChumonParams(ChumonParamIndex.SimeiKana).Value = NullToEmpty(orderRow(3).ToString)
				insertChumonParams(ChumonParamIndex.Email).Value = NullToEmpty(orderRow(4).ToString)
				insertChumonParams(ChumonParamIndex.Yubin).Value = NullToEmpty(orderRow(5).ToString)
				insertChumonParams(ChumonParamIndex.Jusyo).Value = NullToEmpty(orderRow(6).ToString)
				insertChumonParams(ChumonParamIndex.Tel).Value = NullToEmpty(orderRow(7).ToString)
				insertChumonParams(ChumonParamIndex.Payment).Value = NullToEmpty(orderRow(8).ToString)
				insertChumonParams(ChumonParamIndex.Iken).Value = NullToEmpty(orderRow(9).ToString)
				insertChumonParams(ChumonParamIndex.ItemGaku).Value = EmptyToZeroD(orderRow(10).ToString)
				insertChumonParams(ChumonParamIndex.Shipping).Value = EmptyToZeroD(orderRow(11).ToString)
				insertChumonParams(ChumonParamIndex.Handling).Value = EmptyToZeroD(orderRow(12).ToString)
				insertChumonParams(ChumonParamIndex.UsePoint).Value = EmptyToZeroD(orderRow(13).ToString)
				insertChumonParams(ChumonParamIndex.SeiGaku).Value = EmptyToZeroD(orderRow(14).ToString)
				insertChumonParams(ChumonParamIndex.Coupon).Value = EmptyToZeroD(orderRow(15).ToString)
				insertChumonParams(ChumonParamIndex.Tax).Value = EmptyToZeroD(orderRow(16).ToString)
				insertChumonParams(ChumonParamIndex.UsePoint8).Value = EmptyToZeroD(orderRow(18).ToString)
				insertChumonParams(ChumonParamIndex.UsePoint10).Value = EmptyToZeroD(orderRow(19).ToString)
				insertChumonParams(ChumonParamIndex.Coupon8).Value = EmptyToZeroD(orderRow(20).ToString)
				insertChumonParams(ChumonParamIndex.Coupon10).Value = EmptyToZeroD(orderRow(21).ToString)

				_db.Execute(insertChumonSql, insertChumonParams)

				' Must run right after the CHUMON insert: @@IDENTITY returns the session's most
				' recent identity, so any insert in between would change the parent id given to
				' the child rows.
				recNo = GetNewId()

				' Delivery rows of this order in SOUFNO order; the requested date comes from
				' ordinal 18 and time from 17, the actual date from 20 and time from 19.
				For Each zRow As DataRow In (From s As DataRow In soufuTable.AsEnumerable() Where s.Field(Of String)("ORDERNO") = NullToEmpty(orderRow(0).ToString) Order By s.Field(Of Integer)("SOUFNO") Select s)
					ClearParameters(insertChumonZParams)
					insertChumonZParams(ChumonZParamIndex.ID).Value = recNo
					insertChumonZParams(ChumonZParamIndex.SoufuNo).Value = EmptyToZeroI(zRow(1).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuSimei).Value = NullToEmpty(zRow(2).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuYubin).Value = NullToEmpty(zRow(3).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuJusyo).Value = NullToEmpty(zRow(4).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuTel).Value = NullToEmpty(zRow(5).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuNoshiText).Value = NullToEmpty(zRow(6).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuHDeliDate).Value = NullToEmpty(zRow(18).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuHDeliTime).Value = NullToEmpty(zRow(17).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuDeliDate).Value = NullToEmpty(zRow(20).ToString)
					insertChumonZParams(ChumonZParamIndex.SoufuDeliTime).Value = NullToEmpty(zRow(19).ToString)

					_db.Execute(insertChumonZSql, insertChumonZParams)
				Next

				' Details are renumbered from 1 after sorting by WRAPPINGFLG then ITEMNO, e.g.
				' goods numbered 1 and 3 plus paper numbered 2 are stored as 1, 2 and 3 with the
				' paper last.
				chumonDSequenceNo = 0
				For Each dRow As DataRow In (From habrow As DataRow In detailTable.AsEnumerable() Where habrow.Field(Of String)("ORDERNO") = NullToEmpty(orderRow(0).ToString) Order By habrow.Field(Of Integer)("WRAPPINGFLG"), habrow.Field(Of Integer)("ITEMNO") Select habrow)
					chumonDSequenceNo = chumonDSequenceNo + 1

					ClearParameters(insertChumonDParams)

					insertChumonDParams(ChumonDParamIndex.ID).Value = recNo
					insertChumonDParams(ChumonDParamIndex.ItemNo).Value = chumonDSequenceNo
					insertChumonDParams(ChumonDParamIndex.ItemId).Value = NullToEmpty(dRow(2).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemMei).Value = NullToEmpty(dRow(3).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemColor).Value = NullToEmpty(dRow(7).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemSize).Value = NullToEmpty(dRow(8).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemTanka).Value = EmptyToZeroD(dRow(4).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemQty).Value = EmptyToZeroD(dRow(5).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemPrice).Value = EmptyToZeroD(dRow(6).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemTanka).Value = EmptyToZeroI(dRow(4).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemDestNo).Value = EmptyToZeroI(dRow(9).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemRecNo).Value = NullToEmpty(dRow(10).ToString)
					insertChumonDParams(ChumonDParamIndex.ItemTax).Value = EmptyToZeroI(dRow(11).ToString)
					insertChumonDParams(ChumonDParamIndex.ReducedKbn).Value = EmptyToZeroI(dRow(12).ToString)
					insertChumonDParams(ChumonDParamIndex.TaxRate).Value = EmptyToZeroD(dRow(13).ToString)

					_db.Execute(insertChumonDSql, insertChumonDParams)
				Next

				' Each order has exactly one tax row, created with its header.
				For Each taxRow In (From tr As DataRow In taxTable.AsEnumerable() Where tr.Field(Of String)("ORDERNO") = NullToEmpty(orderRow(0).ToString) Select tr)
					ClearParameters(insertChumonTParams)

					insertChumonTParams(ChumonTParamIndex.ID).Value = recNo
					insertChumonTParams(ChumonTParamIndex.ZeiRate1).Value = EmptyToZeroD(taxRow(1).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate1Kin).Value = EmptyToZeroD(taxRow(2).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate1Zei).Value = EmptyToZeroD(taxRow(3).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate2).Value = EmptyToZeroD(taxRow(4).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate2Kin).Value = EmptyToZeroD(taxRow(5).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate2Zei).Value = EmptyToZeroD(taxRow(6).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate3).Value = EmptyToZeroD(taxRow(7).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate3Kin).Value = EmptyToZeroD(taxRow(8).ToString)
					insertChumonTParams(ChumonTParamIndex.ZeiRate3Zei).Value = EmptyToZeroD(taxRow(9).ToString)

					_db.Execute(insertChumonTSql, insertChumonTParams)
				Next
			Next

		End Using

	End Sub
	''' <summary>
	''' Column order must match ChumonColumnIndex; amounts are Decimal, and the order and time texts
	''' are kept as strings.
	''' </summary>
	Private Function MakeChumonTable() As DataTable
		Dim dt As DataTable = New DataTable()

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
	''' Column order must match ChumonZColumnIndex; the split name, postal, address and phone
	''' columns exist for GetSoufuNo's matching.
	''' </summary>
	Private Function MakeChumonZTable() As DataTable
		Dim dt As DataTable = New DataTable()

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
	''' Column order must match ChumonDColumnIndex.
	''' </summary>
	Private Function MakeChumonDTable() As DataTable
		Dim dt As DataTable = New DataTable()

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
	''' Column order must match ChumonTColumnIndex; the amount and tax columns are Integer while the
	''' rates are Decimal.
	''' </summary>
	Private Function MakeChumonTTable() As DataTable
		Dim dt As DataTable = New DataTable()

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
	''' Returns the SOUFNO of the first row of the same order whose ten raw fields all compare
	''' equal, or -1 when none does, so the caller can create a new delivery row.
	''' </summary>
	Private Function GetSoufuNo(ByRef soufuTable As DataTable, orderno As String, simei_myoji As String, simei_namae As String, _
			yubin1 As String, yubin2 As String, prefecture As String, city As String, tyoiki As String, _
			tel1 As String, tel2 As String, tel3 As String) As Integer

		For Each row In (From r In soufuTable.AsEnumerable() _
			Where r.Field(Of String)("ORDERNO") = orderno AndAlso _
						r.Field(Of String)("SIMEI_MYOJI") = simei_myoji AndAlso _
						r.Field(Of String)("SIMEI_NAMAE") = simei_namae AndAlso _
						r.Field(Of String)("YUBIN1") = yubin1 AndAlso _
						r.Field(Of String)("YUBIN2") = yubin2 AndAlso _
						r.Field(Of String)("PREFECTURE") = prefecture AndAlso _
						r.Field(Of String)("CITY") = city AndAlso _
						r.Field(Of String)("TYOIKI") = tyoiki AndAlso _
						r.Field(Of String)("TEL1") = tel1 AndAlso _
						r.Field(Of String)("TEL2") = tel2 AndAlso _
						r.Field(Of String)("TEL3") = tel3 _
			Select r).ToList()
			Return EmptyToZeroI(row("SOUFNO").ToString)
		Next

		Return (-1)
	End Function
	''' <summary>
	''' Sorted descending so the first row holds the highest SOUFNO, e.g. existing 1 and 2 give 3;
	''' an order with no delivery row yet gets 1.
	''' </summary>
	Private Function GetNewSoufuNo(ByRef soufuTable As DataTable, orderno As String) As Integer

		For Each row In (From r In soufuTable.AsEnumerable() Where r.Field(Of String)("ORDERNO") = orderno Order By r.Field(Of Integer)("SOUFNO") Descending Select r).ToList
			Return EmptyToZeroI(row("SOUFNO").ToString()) + 1
		Next

		Return 1
	End Function

#Region "便利メソッド"
	''' <summary>
	''' Hyphens become slashes before a culture-sensitive TryParse; a parsed value is reformatted to
	''' date only, dropping any time. In the format, "/" is the culture's date separator. Unparsable
	''' text is returned unchanged.
	''' </summary>
	Private Function AdjustOrderDate(value As String) As String

		Dim conDate As DateTime

		If DateTime.TryParse(value.Replace("-", "/"), conDate) Then
			Return conDate.ToString("yyyy/MM/dd")
		End If

		Return value
	End Function
	''' <summary>
	''' Adds one leading "0" when missing, e.g. "3" becomes "03" while "03" is unchanged; an empty
	''' string becomes "0".
	''' </summary>
	Public Function AddZero(value As String) As String
		If value.StartsWith("0") = False Then
			Return "0" & value
		End If
		Return value
	End Function
	''' <summary>
	''' Splits on line feeds, keeps the text after the first colon of each part, puts the first part
	''' in var1 and the rest, joined by spaces, in var2, each cut to 20 characters; e.g.
	''' "Color:Red", "Size:M", "Len:L" gives "Red" and "M L".
	''' </summary>
	Private Sub ParseVariation(value As String, ByRef var1 As String, ByRef var2 As String)
		var1 = String.Empty
		var2 = String.Empty
		If String.IsNullOrEmpty(value) Then
			Return
		End If

		Dim variation() As String = value.Split({Chr(10)}, StringSplitOptions.RemoveEmptyEntries)

		For i As Integer = 0 To variation.GetUpperBound(0)
			If 0 <= variation(i).IndexOf(":") Then
				variation(i) = variation(i).Substring(variation(i).IndexOf(":") + 1)
			End If
		Next

		var1 = variation(0)
		For i As Integer = 1 To variation.GetUpperBound(0)
			var2 = var2 & " " & variation(i)
		Next
		' Removes the leading space that the join loop puts before the first extra part.
		If 1 < var2.Length Then
			var2 = var2.Substring(1)
		End If

		var1 = CutString(var1, 20)
		var2 = CutString(var2, 20)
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
	''' Sets every parameter to DBNull so fields the caller leaves unset are inserted as NULL.
	''' </summary>
	Private Sub ClearParameters(ByRef params() As Database.Parameter)
		For i As Integer = 0 To params.GetUpperBound(0)
			params(i).Value = DBNull.Value
		Next
	End Sub
	''' <summary>
	''' Reads the last identity value created in this session; returns 0 if the query yields no row.
	''' </summary>
	Private Function GetNewId() As Integer
		Dim newId As Integer = 0
		Dim xml As XElement = <SQL>
			SELECT @@IDENTITY
		 </SQL>
		Dim sql As String = xml.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = _db.Read(sql)
			If 0 < dt.Rows.Count Then
				newId = EmptyToZeroI(dt.Rows(0).Item(0).ToString)
			End If
		End Using
		Return newId
	End Function
	''' <summary>
	''' With a dedicated date or time column, values come from those columns. If no time results, a
	''' comment whose first line is the tag text (case-insensitive) supplies one, but its date is
	''' not stored. Without either column, the comment supplies both. Results are cut to 22 and 12
	''' characters.
	''' </summary>
	Private Sub SetDeliYmdTime(ByRef csvIndex As CSVIndexForRakuten, ByRef orders() As String, ByRef deliYmd As String, ByRef deliTime As String)
		Dim pDeliYmd As String = String.Empty

		deliYmd = String.Empty
		deliTime = String.Empty

		Dim comment As String = String.Empty
		Dim findIdx As Integer = 0
		Dim br As String() = Nothing

		' BtoC　＆　フルvarではない場合
		If -1 < csvIndex.deliymd OrElse -1 < csvIndex.delitime Then
			If -1 < csvIndex.deliymd Then
				' 配送日
				pDeliYmd = orders(csvIndex.deliymd).Replace("-"c, "/"c)
				If IsDate(pDeliYmd) Then
					deliYmd = pDeliYmd
				End If
			End If

			If -1 < csvIndex.delitime Then
				' 配送時間帯
				deliTime = orders(csvIndex.delitime)
				' Codes 0, 1, 2 and 9 map to fixed texts, with 0 meaning none. A 3- or 4-digit
				' value is padded and split into two hour pairs, e.g. "912" becomes "0912", then
				' "09-12"; any other text is kept as is.
				If String.Compare(deliTime, "0") = 0 Then
					' 指定無し
					deliTime = String.Empty
				ElseIf String.Compare(deliTime, "1") = 0 Then
					' 午前
					deliTime = "午前中"
				ElseIf String.Compare(deliTime, "2") = 0 Then
					' 午後
					deliTime = "午後"
				ElseIf String.Compare(deliTime, "9") = 0 Then
					' その他
					deliTime = "その他"
				Else
					' 指定時間
					If (3 <= deliTime.Length) AndAlso (deliTime.Length <= 4) Then
						deliTime = deliTime.PadLeft(4, "0"c)
						deliTime = deliTime.Substring(0, 2) & "-" & deliTime.Substring(2)
					End If
				End If
			End If

			' Comment layout: line one is the tag, line two the date with an optional trailing
			' parenthesised weekday, and line three the time. If line two is not a date, it is
			' taken as the time instead.
			If String.IsNullOrEmpty(deliTime) Then
				' BtoC以外の場合、備考のメッセージからフリー記入欄の配送時間を設定
				comment = orders(csvIndex.comment)
				If String.IsNullOrWhiteSpace(comment) Then
					Return
				End If
				findIdx = 0

				comment = comment.Replace(vbCrLf, vbLf)
				br = comment.Split(vbLf)
				If String.Compare(br(0), "[配送日時指定:]", True) <> 0 Then
					Return
				End If
				pDeliYmd = br(1)
				findIdx = pDeliYmd.LastIndexOf("("c)
				If 0 < findIdx Then
					'曜日を取り除く
					pDeliYmd = pDeliYmd.Substring(0, findIdx)
				End If
				pDeliYmd = pDeliYmd.Replace("-"c, "/"c)
				If IsDate(pDeliYmd) Then
					If 2 <= UBound(br) Then
						' 配送時間
						deliTime = br(2)
					End If
				Else
					' 配送時間
					deliTime = br(1)
				End If

				' A bracketed line is another tag rather than a time and is dropped; the
				' comment-only path below keeps such text.
				If deliTime.StartsWith("[") AndAlso deliTime.EndsWith("]") Then
					deliTime = String.Empty
				End If
			End If
		Else
			' Same comment parsing as above, except the parsed date is stored and a bracketed time
			' is not cleared.
			comment = orders(csvIndex.comment)
			If String.IsNullOrWhiteSpace(comment) Then
				Return
			End If
			' BtoC & フルvar以外
			findIdx = 0

			comment = comment.Replace(vbCrLf, vbLf)
			br = comment.Split(vbLf)
			If String.Compare(br(0), "[配送日時指定:]", True) <> 0 Then
				Return
			End If
			pDeliYmd = br(1)
			findIdx = pDeliYmd.LastIndexOf("("c)
			If 0 < findIdx Then
				'曜日を取り除く
				pDeliYmd = pDeliYmd.Substring(0, findIdx)
			End If
			pDeliYmd = pDeliYmd.Replace("-"c, "/"c)
			If IsDate(pDeliYmd) Then
				deliYmd = pDeliYmd
				If 2 <= UBound(br) Then
					' 配送時間
					deliTime = br(2)
				End If
			Else
				' 配送時間
				deliTime = br(1)
			End If
		End If
		' Cut to the lengths the caller stores, 22 for the date and 12 for the time.
		If 22 < deliYmd.Length Then
			deliYmd = deliYmd.Substring(0, 22)
		End If
		If 12 < deliTime.Length Then
			deliTime = deliTime.Substring(0, 12)
		End If

	End Sub
	''' <summary>
	''' Applies the rounding mode named by the shop's Tax_calkbn; any other value returns the input
	''' unchanged. It reads _shop, so a shop must have been loaded first.
	''' </summary>
	Private Function TaxRoundUpOff(value As Decimal) As Decimal
		Dim ret As Decimal = value

		Select Case _shop.Tax_calkbn
			Case 0	'ROUND
				ret = NumberLib.Round(ret)
			Case 1	'ROUNDOFF
				ret = NumberLib.RoundOff(ret)
			Case 2	'ROUNDUP
				ret = NumberLib.RoundUp(ret)
		End Select

		Return ret
	End Function
	''' <summary>
	''' Replaces the cached shop with one built from the combo's selected value, or its typed text
	''' if nothing is selected.
	''' </summary>
	Private Sub GetShopInfo()
		If _shop IsNot Nothing Then
			_shop = Nothing
		End If
		_shop = New Shop(_db, GetComboBoxText(cboShopId))
	End Sub
	''' <summary>
	''' A cleared selection (index -1) keeps the previously loaded shop.
	''' </summary>
	Private Sub cboShopid_SelectionChanged(sender As Object, e As SelectionChangedEventArgs) Handles cboShopId.SelectionChanged
		If cboShopId.SelectedIndex < 0 Then
			Return
		End If

		GetShopInfo()
	End Sub

	''' <summary>
	''' Prefers the selected item's value and falls back to the editable text, never returning null.
	''' </summary>
	Private Function GetComboBoxText(ByRef cbo As ComboBox) As String
		Dim ret As String = String.Empty

		If cbo.SelectedItem IsNot Nothing Then
			ret = NullToEmpty(DirectCast(cbo.SelectedValue, String))
		Else
			ret = NullToEmpty(cbo.Text)
		End If

		Return ret
	End Function
	''' <summary>
	''' Order numbers already met in this run return False without a query, so the rest of that
	''' order's rows are still read. Since inserts happen only after the whole file is read, the
	''' lookup sees only orders stored before this run.
	''' </summary>
	Private Function IsExist(orderid As String) As Boolean
		If importedOrderNo.Contains(orderid) Then
			' すでに取り込んでいる？
			Return False
		End If

		' Shop id and order number are embedded in the query text after passing through
		' _db.Escape; TOP 1 is enough for an existence test.
		Dim xml As XElement = <SQL>
SELECT TOP 1
	[電子決済受付No]
FROM [CHUMON]
WHERE [ショップID] = '<%= _db.Escape(DirectCast(cboShopId.SelectedValue, String)) %>'
AND [電子決済受付No] = '<%= _db.Escape(orderid) %>'
							</SQL>
		Dim sql As String = xml.Value.Trim()

		Using dt As DataTable = _db.Read(sql)
			If 0 < dt.Rows.Count Then
				Return True
			End If
		End Using

		Return False
	End Function
	''' <summary>
	''' Returns 0 without a price column, and the raw price when there is no tax-kind column. A
	''' price marked "込" or "1" is kept; any other mark adds the tax amount column if present, e.g.
	''' 500 + 40 gives 540.
	''' </summary>
	Private Function ChangeTaxIncludeTanka(tankaIdx As Integer, taxIncludeFlgIdx As Integer, zeiIdx As Integer, ByRef orders() As String) As Long
		Dim ret As Long = 0

		If tankaIdx = -1 Then
			Return 0
		End If
		If taxIncludeFlgIdx = -1 Then
			Return EmptyToZeroL(orders(tankaIdx))
		End If

		ret = EmptyToZeroL(orders(tankaIdx))

		If (String.Compare(orders(taxIncludeFlgIdx), "込") <> 0) AndAlso (String.Compare(orders(taxIncludeFlgIdx), "1") <> 0) Then
			ret = EmptyToZeroL(orders(tankaIdx)) + If(-1 < zeiIdx, EmptyToZeroL(orders(zeiIdx)), 0L)
		End If

		Return ret
	End Function
	Private Function ConvertRedcuedKbn(ByRef orders() As String, index As Integer, ByRef csvIndex As CSVIndexForRakuten) As Integer
		Dim retValue As Integer

		retValue = 0

		' The order date is normalized, then parsed with Date.Parse, which throws on bad input;
		' the rate must read exactly 0.08, so "8" or "0.1" give 0.
		If (#10/1/2019# <= Date.Parse(AdjustOrderDate(orders(csvIndex.orderdate)))) AndAlso (-1 < index) AndAlso (EmptyToZeroD(orders(index)) = 0.08D) Then
			retValue = 1
		End If

		Return retValue

	End Function
#End Region

	''' <summary>
	''' Scales the window through CommonClass once its native handle exists.
	''' </summary>
	Private Sub ImportRakutenCSV_SourceInitialized(sender As Object, e As EventArgs) Handles Me.SourceInitialized
		CommonClass.WindowScale(Me)
	End Sub
End Class
