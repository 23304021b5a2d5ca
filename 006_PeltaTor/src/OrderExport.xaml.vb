Imports System.Data.OleDb
Imports System.Windows
Imports System.Windows.Controls
Imports System.Windows.Input
Imports AdvanceSoftware.ExcelCreator
Imports AdvanceSoftware.ExcelCreator.Xlsx
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports System.IO
Imports System.Net.Mail
Imports System.Text
Imports System.Globalization

''' <summary>
''' Exports the orders that match the chosen criteria to a Shift-JIS comma-separated text file or to
''' an .xlsx workbook, then marks the exported orders as output. On load it fills the shop and
''' payment combos and sets defaults. Changing the shop refills the payment list, the option buttons
''' enable the date or ID inputs, and each ID box is clamped to the highest order ID and shows the
''' matching customer name. On export it checks the inputs and builds the query from the options and
''' combos. It adds one block of item columns per line item to a copy of the result, writes to a
''' temporary file beside any existing target before replacing it, and sets 出力区分 to 1 only after the
''' write succeeds. An ApplicationException marks a cancelled or empty export and leaves the window
''' open with no error box; any other exception is shown and also leaves the window open.
''' </summary>
Public Class OrderExport
#Region "定数"
	Private Const NAME_LEN As Integer = 10
	''' <summary>
	''' Suffix added to the cash-on-delivery method name to build the "everything except COD" entry,
	''' which is placed at index 1 of the payment combo.
	''' </summary>
	Private Const NOT_EQUAL As String = "以外"
#End Region

#Region "メンバ変数"
	Private _db As Tortevex.Tsuhan.Data.Database = Nothing
	''' <summary>
	''' Supplies the Shift-JIS encoding for the text output; the Excel branch does not use it.
	''' </summary>
	Private sjisEnc As New Tortevex.Tsuhan.Common.ShiftJis
	''' <summary>
	''' Items source of the shop combo. Index 0 is always the "すべて" entry with an empty ID, and
	''' MakeSQL and SetPaymentCombo treat index 0 as "no shop filter".
	''' </summary>
	Private shops As New List(Of ShopData)
	''' <summary>
	''' Highest order ID found when the screen opened (0 if CHUMON is empty). The ID boxes are
	''' clamped to it on losing focus, so orders added later are not reachable by typing past this
	''' value.
	''' </summary>
	Private maxId As Integer = 1
	''' <summary>
	''' True only when the current payment list has a 代引き/代引 entry, in which case index 1 of the
	''' combo is the "以外" entry and not a real method.
	''' </summary>
	Private isExist_NotEqual As Boolean = False
	''' <summary>
	''' Index in cboPayment of the plain COD method name that the "以外" entry excludes; it is -1 when
	''' there is none.
	''' </summary>
	Private daibikiIndex As Integer = -1
#End Region

#Region "コンストラクタ"
	''' <summary>
	''' コンストラクタ
	''' </summary>
	''' <param name="db">データベース</param>
	Sub New(ByRef db As Tortevex.Tsuhan.Data.Database)

		' この呼び出しは、デザイナーで必要です。
		InitializeComponent()

		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_db = db
	End Sub

	''' <summary>
	''' 注文エクスポート画面を開いた時の初期処理
	''' </summary>
	''' <param name="sender">対象オブジェクト</param>
	''' <param name="e">イベントデータ</param>
	Private Sub OrderExport_Loaded(ByVal sender As Object, ByVal e As System.Windows.RoutedEventArgs) Handles MyBase.Loaded
		' The shop combo must be filled first; InitialScreen later selects shop index 0, which
		' raises SelectionChanged and rebuilds the payment list for that selection.
		SetShopCombo()
		SetPaymentCombo()
		InitialScreen()
	End Sub

	''' <summary>
	''' 画面の初期表示
	''' </summary>
	Private Sub InitialScreen()
		'設定
		optHeaderOutput.IsChecked = True	'見出し
		' Both date pickers default to today, so switching to a date option without editing
		' exports a single day.
		txtStDate.SelectedDate = Date.Now.Date	'受注日(開始)
		txtEdDate.SelectedDate = txtStDate.SelectedDate	'受注日(終了)
		'ID
		maxId = GetMaxID()
		' GetMaxID has already put the customer name of that order into both labels; both ID boxes
		' start at the newest order.
		If 0 < maxId Then
			txtFromID.Text = maxId.ToString()
			txtToID.Text = txtFromID.Text
		Else
			' With no orders at all the ID boxes and name labels are left blank; the focus handler
			' then forces "1" into a box.
			txtFromID.Clear()
			lblFromID.Content = String.Empty
			txtToID.Clear()
			lblToID.Content = String.Empty
		End If
		' Setting the index here raises cboShop_SelectionChanged, which rebuilds and resets the
		' payment combo.
		If 0 < cboShop.Items.Count Then
			cboShop.SelectedIndex = 0
		End If
		If 0 < cboPayment.Items.Count Then
			cboPayment.SelectedIndex = 0
		End If
		'検索条件
		optWhereAll.IsChecked = True	'全件
		' Called directly because setting IsChecked may not raise Checked if the option was
		' already checked, and the input controls would then keep their designer state.
		AdjustWhere(optWhereAll)
	End Sub

	''' <summary>
	''' 閉じる処理
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnClose.Click
		Me.Close()
	End Sub

	''' <summary>
	''' 出力処理
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub btnExport_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles btnExport.Click
		' Stops before any query when a required date or ID is missing; CheckEntry has already
		' shown the message and moved focus.
		If CheckEntry() = False Then
			Return
		End If

		' The title and cursor are saved so that the Finally block restores them whether the
		' export succeeds, is cancelled or fails.
		Dim orgTitle As String = Me.Title
		Dim crsr = Me.Cursor

		Me.Cursor = Cursors.Wait
		Try
			Me.Cursor = Cursors.Wait
			ExportData()
			MessageBoxEx.Show(Me, "出力しました。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Information)
		Catch ex1 As ApplicationException
			Return
		Catch ex As Exception
			' Any other failure, such as a database, file or Excel error, is shown and keeps the
			' window open so the user can retry.
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
			Return
		Finally
			Me.Cursor = crsr
			Me.Title = orgTitle
		End Try

		' Reached only after a successful export, because every Catch branch returns.
		Me.Close()
	End Sub

	''' <summary>
	''' データ出力処理
	''' </summary>
	Private Sub ExportData()
		' One row per order and delivery destination, ordered by ID then SOUF_NO. An order with
		' two destinations yields two rows with the same ID.
		Using dt As DataTable = _db.Read(MakeSQL)
			If dt.Rows.Count = 0 Then
				MessageBoxEx.Show(Me, "該当するデータがありません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
				' Empty exception used as a cancel signal; the caller catches it and shows nothing
				' more.
				Throw New ApplicationException()
			End If

			Dim fName As String = GetExportFileName()
			' An empty name means the dialog was cancelled or failed (GetExportFileName has
			' already reported any error), so the export is abandoned before any file is touched.
			If String.IsNullOrWhiteSpace(fName) Then
				Throw New ApplicationException()
			End If
			' Any extension other than .xlsx, including .txt and .csv, produces the
			' comma-separated text format.
			Dim fType As FileType = FileType.ftText
			' IsChecked is a nullable Boolean; comparing it to True treats an indeterminate state
			' as "no header".
			Dim isHeader As Boolean = If(optHeaderOutput.IsChecked = True, True, False)
			Dim sb As New StringBuilder

			' 拡張子が.xlsxの場合,Excel出力にする
			If fName.EndsWith(".xlsx", True, CultureInfo.CurrentCulture) Then
				' The check ignores case, so "ORDERS.XLSX" also gives a workbook.
				fType = FileType.ftExcel
			End If

			' 既存のファイルがあれば、その横に書いてから置き換える（失敗しても既存のファイルは残る）
			Dim writeFile As String = fName
			' When the target exists, output goes to a randomly named file in the same folder with
			' the same extension, so File.Replace can swap it in on the same volume and a failed
			' write never damages the old file.
			If File.Exists(fName) Then
				writeFile = Path.Combine(Path.GetDirectoryName(fName), Path.GetRandomFileName() & Path.GetExtension(fName))
			End If

			' Everything from here to the replace is guarded, so a partly written temporary file
			' is removed on failure.
			Try
			' Item columns are added to this copy only. dt keeps its original schema and is used
			' after the write for the status update.
			Using t As DataTable = dt.Copy
				'商品数量
				Dim maxItemNo As Integer = 0
				' Adds 商品ID1…, 商品名1… columns to t and fills them from CHUMON_D. maxItemNo is the
				' largest item count of any row and fixes how many item blocks every header and
				' data row gets.
				GetDetailData(t, maxItemNo)

				Select Case fType
					Case FileType.ftText
						'テキスト出力
						Using w As New StreamWriter(writeFile, False, sjisEnc.Encoding)
							'見出し出力
							If isHeader Then
								' The header labels must stay in the same order as the values
								' appended in the data loop below; any column added in one place
								' must be added in the other.
								sb.Append("""ID""")	'ID
								sb.Append(",""顧客番号""")	'顧客番号
								sb.Append(",""会社名""")	'会社名
								sb.Append(",""所属""")	'所属
								sb.Append(",""氏名""")	'氏名
								sb.Append(",""氏名ｶﾅ""")	'氏名ｶﾅ
								sb.Append(",""郵便番号""")	'郵便番号
								sb.Append(",""住所""")	'住所
								sb.Append(",""TEL""")	'TEL
								sb.Append(",""E-Mail""")	'E-Mail
								sb.Append(",""受注方法""")	'受注方法
								sb.Append(",""受注日""")	'受注日
								sb.Append(",""ｷｬﾝｾﾙ日""")	'ｷｬﾝｾﾙ日
								sb.Append(",""支払方法""")	'支払方法
								sb.Append(",""電子決済受付No""")	'電子決済受付No
								sb.Append(",""意見""")	'意見
								sb.Append(",""返信ﾒｯｾｰｼﾞ""")	'返信ﾒｯｾｰｼﾞ
								sb.Append(",""請求日""")	'請求日
								sb.Append(",""入金日""")	'入金日
								sb.Append(",""入金額""")	'入金額
								sb.Append(",""商品代金""")	'商品代金
								sb.Append(",""送料""")	'送料
								sb.Append(",""決済手数料""")	'決済手数料
								sb.Append(",""消費税""")	'消費税
								sb.Append(",""ﾎﾟｲﾝﾄ利用""")	'ﾎﾟｲﾝﾄ利用
								sb.Append(",""ｸｰﾎﾟﾝ利用""")	'ｸｰﾎﾟﾝ利用
								sb.Append(",""請求額""")	'請求額
								sb.Append(",""注文受付送信""")	'注文受付送信
								sb.Append(",""出荷案内送信""")	'出荷案内送信
								sb.Append(",""入金確認送信""")	'入金確認送信
								sb.Append(",""督促送信""")	'督促送信
								sb.Append(",""ﾌｫﾛｰﾒｰﾙ送信""")	'ﾌｫﾛｰﾒｰﾙ送信
								sb.Append(",""ﾒｰﾙ送信予備1""")	'ﾒｰﾙ送信予備1
								sb.Append(",""ﾒｰﾙ送信予備2""")	'ﾒｰﾙ送信予備2
								sb.Append(",""出荷予定日""")	'出荷予定日
								sb.Append(",""出荷日""")	'出荷日
								' One block of nine headers per item position. For example,
								' maxItemNo = 3 gives 商品ID1…税率1 through 商品ID3…税率3, so 27 item
								' columns.
								For i As Integer = 1 To maxItemNo
									sb.AppendFormat(",""商品ID{0}""", i)	'商品ID
									sb.AppendFormat(",""商品名{0}""", i)	'商品名
									sb.AppendFormat(",""色{0}""", i)	'色
									sb.AppendFormat(",""ｻｲｽﾞ{0}""", i)	'ｻｲｽﾞ
									sb.AppendFormat(",""単価{0}""", i)	'単価
									sb.AppendFormat(",""注文数量{0}""", i)	'注文数量
									sb.AppendFormat(",""小計{0}""", i)	'小計
									sb.AppendFormat(",""軽減区分{0}""", i)	'軽減区分
									sb.AppendFormat(",""税率{0}""", i)	'税率
								Next
								sb.Append(",""送付先会社名""")	'送付先会社名
								sb.Append(",""送付先所属""")	'送付先所属
								sb.Append(",""送付先氏名""")	'送付先氏名
								sb.Append(",""送付先郵便番号""")	'送付先郵便番号
								sb.Append(",""送付先住所""")	'送付先住所
								sb.Append(",""送付先TEL""")	'送付先TEL
								sb.Append(",""のし""")	'のし
								sb.Append(",""のしｺﾒﾝﾄ""")	'のしｺﾒﾝﾄ
								sb.Append(",""配達希望日""")	'配達希望日
								sb.Append(",""配達希望時間帯""")	'配達希望時間帯
								sb.Append(",""配達予定日""")	'配達予定日
								sb.Append(",""配達予定時間帯""")	'配達予定時間帯
								sb.Append(",""宅配業者""")	'宅配業者
								sb.Append(",""宅配種別""")	'宅配種別
								sb.Append(",""宅配伝票番号""")	'宅配伝票番号
								sb.Append(",""請求先会社名""")	'請求先会社名
								sb.Append(",""請求先所属""")	'請求先所属
								sb.Append(",""請求先氏名""")	'請求先氏名
								sb.Append(",""請求先氏名ｶﾅ""")	'請求先氏名ｶﾅ
								sb.Append(",""請求先郵便番号""")	'請求先郵便番号
								sb.Append(",""請求先住所""")	'請求先住所
								sb.Append(",""請求先TEL""")	'請求先TEL
								sb.Append(",""ｼｮｯﾌﾟ名""")	'ｼｮｯﾌﾟ名
								sb.Append(",""ｼｮｯﾌﾟ郵便番号""")	'ｼｮｯﾌﾟ郵便番号
								sb.Append(",""ｼｮｯﾌﾟ住所""")	'ｼｮｯﾌﾟ住所
								sb.Append(",""ｼｮｯﾌﾟTEL""")	'ｼｮｯﾌﾟTEL
								sb.Append(",""ｼｮｯﾌﾟID""")	'ｼｮｯﾌﾟID
								' The header is written only when the header option is on; sb is
								' cleared at the start of each data row, so the header text is not
								' repeated.
								w.WriteLine(sb.ToString)
							End If

							'データ
							For Each row As DataRow In t.Rows
								' The builder is reused for every line, so it is emptied before
								' each row.
								sb.Length = 0
								' ID is written without quotes, as a number; text fields that
								' follow are quoted and passed through EscapeForCSV.
								sb.Append(StringLib.NullToEmpty(row("ID").ToString))
								' A DBNull value turns into an empty string through ToString, so
								' null columns become "" in the file.
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("顧客番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("会社名").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("所属").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("氏名").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("氏名カナ").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("郵便番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("住所").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("電話番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("メールアドレス").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("受注方法").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("受注日").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("キャンセル日").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("支払方法").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("電子決済受付No").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("意見").ToString)))
								' The database column 返信（注文） appears under the header 返信ﾒｯｾｰｼﾞ.
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("返信（注文）").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求日").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("入金日").ToString)))
								' Money columns are written unquoted through EmptyToZeroL, so a
								' null amount is written as 0 and not left empty.
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("入金額").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("商品代金").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("送料").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("決済手数料").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("消費税").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("ポイント利用").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("クーポン利用").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroL(row("請求額").ToString))
								' Mail-sent flags are unquoted integers through EmptyToZeroI, with
								' null becoming 0.
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("注文受付送信").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("出荷案内送信").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("入金確認送信").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("督促送信").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("フォローメール送信").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("メール送信予備1").ToString))
								sb.AppendFormat(",{0}", StringLib.EmptyToZeroI(row("メール送信予備2").ToString))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("出荷予定日").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("出荷日").ToString)))
								' A row with fewer items than maxItemNo still has these columns,
								' holding DBNull, so its unused blocks come out as empty strings
								' and zeros, and every line has the same number of fields.
								For i As Integer = 1 To maxItemNo
									Dim n As String = i.ToString()
									sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("商品ID" & n).ToString)))
									sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("商品名" & n).ToString)))
									sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("カラー" & n).ToString)))
									sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("サイズ" & n).ToString)))
									' Unit price, quantity, subtotal and tax rate go through
									' EmptyToZeroD, which accepts decimal quantities and rates.
									sb.AppendFormat(",{0}", StringLib.EmptyToZeroD(row("単価" & n).ToString))
									sb.AppendFormat(",{0}", StringLib.EmptyToZeroD(row("注文数量" & n).ToString))
									sb.AppendFormat(",{0}", StringLib.EmptyToZeroD(row("小計" & n).ToString))
									sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("軽減区分" & n).ToString)))
									sb.AppendFormat(",{0}", StringLib.EmptyToZeroD(row("税率" & n).ToString))
								Next
								' Destination fields come from the LEFT JOIN with CHUMON_Z; for an
								' order without a destination row they are DBNull and are written
								' as "".
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_COMPANY").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_DIVISION").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_SIMEI").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_YUBIN").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_JUSYO").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_TEL").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_NOSHI").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_NOSHITEXT").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_HDELIDATE").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_HDELITIME").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_DELIDATE").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_DELITIME").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_TRANSFER").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_TRANSFERKBN").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("SOUF_TRANSFERNO").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先会社名").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先所属").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先氏名").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先氏名カナ").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先郵便番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先住所").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("請求先電話番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("ショップ名").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("ショップ郵便番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("ショップ住所").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("ショップ電話番号").ToString)))
								sb.AppendFormat(",""{0}""", StringLib.EscapeForCSV(StringLib.NullToEmpty(row("ショップID").ToString)))
								' SOUF_TRANSFERURL and the 商品メモ columns are read but not written
								' to either format.
								w.WriteLine(sb.ToString)
							Next
							' The writer must be closed before the replace step at the end, or the
							' temporary file would still be locked.
							w.Flush()
							w.Close()
						End Using
					Case FileType.ftExcel
						'エクセル出力
						Using c As New XlsxCreator()
							' The workbook is created directly at writeFile with a single sheet.
							c.CreateBook(writeFile, 1, xlsxVersion.ver2007)
							c.SheetNo = 0
							c.SheetName = "注文"
							' Row and column counters start at -1 and are incremented before each
							' write. The first cell is therefore (0,0), and without a header the
							' data starts on row 0.
							Dim r As Integer = -1
							Dim col As Integer = -1
							' The header cells must follow the same order as the data cells
							' written per row below.
							If isHeader Then
								r += 1
								col += 1
								' Cells are addressed as Pos(column, row), so col moves across and
								' r moves down.
								c.Pos(col, r).Str = "ID"
								col += 1
								c.Pos(col, r).Str = "顧客番号"
								col += 1
								c.Pos(col, r).Str = "会社名"
								col += 1
								c.Pos(col, r).Str = "所属"
								col += 1
								c.Pos(col, r).Str = "氏名"
								col += 1
								c.Pos(col, r).Str = "氏名ｶﾅ"
								col += 1
								c.Pos(col, r).Str = "郵便番号"
								col += 1
								c.Pos(col, r).Str = "住所"
								col += 1
								c.Pos(col, r).Str = "TEL"
								col += 1
								c.Pos(col, r).Str = "E-Mail"
								col += 1
								c.Pos(col, r).Str = "受注方法"
								col += 1
								c.Pos(col, r).Str = "受注日"
								col += 1
								c.Pos(col, r).Str = "ｷｬﾝｾﾙ日"
								col += 1
								c.Pos(col, r).Str = "支払方法"
								col += 1
								c.Pos(col, r).Str = "電子決済受付No"
								col += 1
								c.Pos(col, r).Str = "意見"
								col += 1
								c.Pos(col, r).Str = "返信ﾒｯｾｰｼﾞ"
								col += 1
								c.Pos(col, r).Str = "請求日"
								col += 1
								c.Pos(col, r).Str = "入金日"
								col += 1
								c.Pos(col, r).Str = "入金額"
								col += 1
								c.Pos(col, r).Str = "商品代金"
								col += 1
								c.Pos(col, r).Str = "送料"
								col += 1
								c.Pos(col, r).Str = "決済手数料"
								col += 1
								c.Pos(col, r).Str = "消費税"
								col += 1
								c.Pos(col, r).Str = "ﾎﾟｲﾝﾄ利用"
								col += 1
								c.Pos(col, r).Str = "ｸｰﾎﾟﾝ利用"
								col += 1
								c.Pos(col, r).Str = "請求額"
								col += 1
								c.Pos(col, r).Str = "注文受付送信"
								col += 1
								c.Pos(col, r).Str = "出荷案内送信"
								col += 1
								c.Pos(col, r).Str = "入金確認送信"
								col += 1
								c.Pos(col, r).Str = "督促送信"
								col += 1
								c.Pos(col, r).Str = "ﾌｫﾛｰﾒｰﾙ送信"
								col += 1
								c.Pos(col, r).Str = "ﾒｰﾙ送信予備1"
								col += 1
								c.Pos(col, r).Str = "ﾒｰﾙ送信予備2"
								col += 1
								c.Pos(col, r).Str = "出荷予定日"
								col += 1
								c.Pos(col, r).Str = "出荷日"
								' Same item-block layout as the text header: nine cells per item
								' position, up to maxItemNo.
								For i As Integer = 1 To maxItemNo
									col += 1
									c.Pos(col, r).Str = "商品ID" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "商品名" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "色" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "ｻｲｽﾞ" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "単価" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "注文数量" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "小計" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "軽減区分" & i.ToString()
									col += 1
									c.Pos(col, r).Str = "税率" & i.ToString()
								Next
								col += 1
								c.Pos(col, r).Str = "送付先会社名"
								col += 1
								c.Pos(col, r).Str = "送付先所属"
								col += 1
								c.Pos(col, r).Str = "送付先氏名"
								col += 1
								c.Pos(col, r).Str = "送付先郵便番号"
								col += 1
								c.Pos(col, r).Str = "送付先住所"
								col += 1
								c.Pos(col, r).Str = "送付先TEL"
								col += 1
								c.Pos(col, r).Str = "のし"
								col += 1
								c.Pos(col, r).Str = "のしｺﾒﾝﾄ"
								col += 1
								c.Pos(col, r).Str = "配達希望日"
								col += 1
								c.Pos(col, r).Str = "配達希望時間帯"
								col += 1
								c.Pos(col, r).Str = "配達予定日"
								col += 1
								c.Pos(col, r).Str = "配達予定時間帯"
								col += 1
								c.Pos(col, r).Str = "宅配業者"
								col += 1
								c.Pos(col, r).Str = "宅配種別"
								col += 1
								c.Pos(col, r).Str = "宅配伝票番号"
								col += 1
								c.Pos(col, r).Str = "請求先会社名"
								col += 1
								c.Pos(col, r).Str = "請求先所属"
								col += 1
								c.Pos(col, r).Str = "請求先氏名"
								col += 1
								c.Pos(col, r).Str = "請求先氏名ｶﾅ"
								col += 1
								c.Pos(col, r).Str = "請求先郵便番号"
								col += 1
								c.Pos(col, r).Str = "請求先住所"
								col += 1
								c.Pos(col, r).Str = "請求先TEL"
								col += 1
								c.Pos(col, r).Str = "ｼｮｯﾌﾟ名"
								col += 1
								c.Pos(col, r).Str = "ｼｮｯﾌﾟ郵便番号"
								col += 1
								c.Pos(col, r).Str = "ｼｮｯﾌﾟ住所"
								col += 1
								c.Pos(col, r).Str = "ｼｮｯﾌﾟTEL"
								col += 1
								c.Pos(col, r).Str = "ｼｮｯﾌﾟID"
							End If

							For Each row As DataRow In t.Rows
								r += 1
								' col is reset to -1 for every data row so that ID always lands in
								' column 0.
								col = -1
								col += 1
								' Numeric fields are stored as numbers and not as text. ID, money,
								' flags, unit price and subtotal go through EmptyToZeroI.
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("ID").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("顧客番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("会社名").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("所属").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("氏名").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("氏名カナ").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("郵便番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("住所").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("電話番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("メールアドレス").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("受注方法").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("受注日").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("キャンセル日").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("支払方法").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("電子決済受付No").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("意見").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("返信（注文）").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求日").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("入金日").ToString)
								col += 1
								' Unlike the text branch, money columns use EmptyToZeroI here, as
								' integers.
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("入金額").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("商品代金").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("送料").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("決済手数料").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("消費税").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("ポイント利用").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("クーポン利用").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("請求額").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("注文受付送信").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("出荷案内送信").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("入金確認送信").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("督促送信").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("フォローメール送信").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("メール送信予備1").ToString)
								col += 1
								c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("メール送信予備2").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("出荷予定日").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("出荷日").ToString)
								' Rows with fewer items get empty strings and zeros in their
								' unused blocks, because those columns hold DBNull.
								For i As Integer = 1 To maxItemNo
									Dim n As String = i.ToString()
									col += 1
									c.Pos(col, r).Str = StringLib.NullToEmpty(row("商品ID" & n).ToString)
									col += 1
									c.Pos(col, r).Str = StringLib.NullToEmpty(row("商品名" & n).ToString)
									col += 1
									c.Pos(col, r).Str = StringLib.NullToEmpty(row("カラー" & n).ToString)
									col += 1
									c.Pos(col, r).Str = StringLib.NullToEmpty(row("サイズ" & n).ToString)
									col += 1
									c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("単価" & n).ToString)
									col += 1
									' Quantity and tax rate are stored as Double so that
									' fractional values survive; unit price and subtotal are
									' stored as integers.
									c.Pos(col, r).Double = StringLib.EmptyToZeroD(row("注文数量" & n).ToString)
									col += 1
									c.Pos(col, r).Long = StringLib.EmptyToZeroI(row("小計" & n).ToString)
									col += 1
									c.Pos(col, r).Str = StringLib.NullToEmpty(row("軽減区分" & n).ToString)
									col += 1
									c.Pos(col, r).Double = StringLib.EmptyToZeroD(row("税率" & n).ToString)
								Next
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_COMPANY").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_DIVISION").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_SIMEI").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_YUBIN").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_JUSYO").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_TEL").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_NOSHI").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_NOSHITEXT").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_HDELIDATE").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_HDELITIME").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_DELIDATE").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_DELITIME").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_TRANSFER").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_TRANSFERKBN").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("SOUF_TRANSFERNO").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先会社名").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先所属").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先氏名").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先氏名カナ").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先郵便番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先住所").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("請求先電話番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("ショップ名").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("ショップ郵便番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("ショップ住所").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("ショップ電話番号").ToString)
								col += 1
								c.Pos(col, r).Str = StringLib.NullToEmpty(row("ショップID").ToString)
							Next
							' The book must be fully written and closed before the replace step
							' needs the file.
							c.CloseBook(True)
						End Using
				End Select
			End Using

			' Only when an existing file was in place: the finished temporary file takes its
			' place. With Nothing as the backup name, no backup copy is kept.
			If (writeFile <> fName) Then
				File.Replace(writeFile, fName, Nothing)
			End If
			Catch
				' 書きかけのファイルを削除し、既存のファイルは残す
				If (writeFile <> fName) AndAlso File.Exists(writeFile) Then
					' Only the temporary file is removed, and the original target stays as it was
					' before the export.
					File.Delete(writeFile)
				End If
				' Rethrowing keeps the original error so btnExport_Click can show it, and the
				' status update below is skipped.
				Throw
			End Try

			' 出力した注文は「未抽出のみ」の対象から外れる
			For Each row As DataRow In dt.Rows
				' Sets 出力区分 to 1, which takes the order out of the "未抽出のみ" option. An order with
				' several destination rows is updated once per row with the same value; this runs
				' only after the file was written.
				_db.Execute("UPDATE [CHUMON] SET [出力区分] = 1 WHERE [ID] = @ID", {New Database.Parameter("@ID", Database.ParameterTypeKind.Int, StringLib.EmptyToZeroI(row("ID").ToString))})
			Next
		End Using
	End Sub

	''' <summary>
	''' 出力ファイル名取得処理
	''' </summary>
	''' <returns>出力ファイル名</returns>
	Private Function GetExportFileName() As String
		Try
			' A save dialog that starts on the desktop. Returns the chosen path, or an empty
			' string when the user cancels or the dialog fails.
			Dim dlg As New Microsoft.Win32.SaveFileDialog
			dlg.InitialDirectory = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
			dlg.FileName = String.Empty
			' FilterIndex is 1-based, so 3 preselects the CSV filter in the list set on the next
			' line.
			dlg.FilterIndex = 3	'"CSVﾌｧｲﾙ (*.csv) |*.csv"
			dlg.Filter = "ﾃｷｽﾄﾌｧｲﾙ (*.txt) |*.txt|MS Excelﾌｧｲﾙ (*.xlsx) |*.xlsx|CSVﾌｧｲﾙ (*.csv) |*.csv|全てのﾌｧｲﾙ (*.*) |*.*"
			' The user confirms overwriting here; ExportData then replaces the file through a
			' temporary copy and does not write over it directly.
			dlg.OverwritePrompt = True
			dlg.RestoreDirectory = True
			dlg.ValidateNames = True
			dlg.Title = "注文情報出力"
			' ShowDialog returns a nullable Boolean. Only True (Save pressed) returns a name;
			' False and Nothing fall through to the empty result.
			Dim result As Boolean? = dlg.ShowDialog(Me)
			If result Then
				Return dlg.FileName
			End If
		Catch ex As Exception
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		End Try

		' An empty result tells ExportData to abandon the export.
		Return String.Empty
	End Function
#End Region

#Region "ショップコンボセット"
	''' <summary>
	''' ショップコンボボックスの設定
	''' </summary>
	Private Sub SetShopCombo()
		' The items source is detached first so the combo reloads from the cleared and refilled
		' list when it is attached again.
		cboShop.ItemsSource = Nothing
		shops.Clear()
		' Index 0 is the "all shops" entry with an empty ID. Other code treats index 0 as "no
		' filter" and does not read its value.
		shops.Add(New ShopData(String.Empty, "すべて"))

		Dim el As XElement = <SQL>
			SELECT
				[SHOP_ID]
				,[SHOP_NAME]
			FROM [SHOP]
			ORDER BY
				[SHOP_ID]
		 </SQL>
		' Leading and trailing whitespace and tabs from the XML literal are cleaned up before the
		' query is sent.
		Dim sql As String = el.Value.Trim().Replace(vbTab, " ")
		Using dt As DataTable = _db.Read(sql)
			For Each row As DataRow In dt.Rows
				' Shops follow the all entry in SHOP_ID order, so combo index n (n ≥ 1) is the nth
				' shop by ID.
				shops.Add(New ShopData(StringLib.NullToEmpty(row("SHOP_ID").ToString), StringLib.NullToEmpty(row("SHOP_NAME").ToString)))
			Next
		End Using

		' cboShop.SelectedValue is later used as the shop ID in WHERE clauses in SetPaymentCombo
		' and MakeSQL.
		cboShop.ItemsSource = shops
	End Sub
#End Region

#Region "支払コンボ"
	''' <summary>
	''' 支払コンボボックスの設定
	''' </summary>
	Private Sub SetPaymentCombo()
		' Both COD markers are reset on every rebuild, so a shop without a COD method has no "以外"
		' entry and MakeSQL treats index 1 as an ordinary method.
		isExist_NotEqual = False	'支払方法 == 代引き 以外存在チェック
		daibikiIndex = -1	'代引きの位置
		' Index 0 is always "すべて" (no payment filter).
		cboPayment.Items.Clear()
		cboPayment.Items.Add("すべて")

		Dim sql As New StringBuilder()
		' With a specific shop selected, that shop's methods are listed in its ORD order. With
		' "すべて" (or nothing selected), the distinct methods of all shops are listed
		' alphabetically.
		If 0 < cboShop.SelectedIndex Then
			sql.Append("SELECT")
			sql.Append(" [METHOD]")
			sql.Append(" FROM [PAYMENT]")
			sql.AppendFormat(" WHERE [SHOP_ID] = '{0}'", _db.Escape(DirectCast(cboShop.SelectedValue, String)))
			sql.Append(" ORDER BY")
			sql.Append(" [ORD]")
		Else
			sql.Append("SELECT")
			sql.Append(" [METHOD]")
			sql.Append(" FROM [PAYMENT]")
			sql.Append(" GROUP BY [METHOD]")
			sql.Append(" ORDER BY METHOD")
		End If
		Using dt As DataTable = _db.Read(sql.ToString)
			Dim val As String = String.Empty
			For Each row As DataRow In dt.Rows
				val = StringLib.NullToEmpty(row("METHOD").ToString)
				' Only the first method spelled 代引き or 代引 creates an exclusion entry; a second
				' spelling is listed only as a normal method.
				If Not isExist_NotEqual Then
					If String.Compare(val, "代引き") = 0 OrElse String.Compare(val, "代引") = 0 Then
						isExist_NotEqual = True
						' The exclusion entry is inserted at index 1 and pushes down the methods
						' already added. For example, with 銀行振込 listed, the items become すべて,
						' 代引き以外, 銀行振込.
						cboPayment.Items.Insert(1, val & NOT_EQUAL)
						' Count is read before the COD name itself is added on the next step, so
						' it is exactly that name's future index. In the example it is 3, and
						' Items(3) becomes 代引き.
						daibikiIndex = cboPayment.Items.Count
					End If
				End If
				' Every method, COD included, is also listed as a normal "equals" choice.
				cboPayment.Items.Add(val)
			Next
		End Using
	End Sub
#End Region

#Region "ID"
	''' <summary>
	''' ID(最大値)取得処理
	''' </summary>
	''' <returns>ID最大値</returns>
	Private Function GetMaxID() As Integer
		' Returns 0 when CHUMON has no rows; callers treat 0 as "no orders".
		Dim id As Integer = 0

		' Only the newest order is read; its customer name is needed for the labels.
		Dim el As XElement = <SQL>
SELECT TOP(1)
	[ID]
	,[氏名]
FROM [CHUMON]
ORDER BY [ID] DESC
							</SQL>
		Dim sql As String = el.Value.Trim()
		Using dt As DataTable = _db.Read(sql)
			If 0 < dt.Rows.Count Then
				Dim r As DataRow = dt.Rows(0)
				id = StringLib.EmptyToZeroI(r("ID").ToString)
				' Both labels start with the newest order's name because both ID boxes are set to
				' that ID.
				lblFromID.Content = StringLib.NullToEmpty(r("氏名").ToString)
				lblToID.Content = lblFromID.Content
			End If
		End Using

		' Example: the highest ID is 1520, so 1520 is returned and both boxes show 1520 with its
		' customer.
		Return id
	End Function

	''' <summary>
	''' ショップIDコンボ(SelectionChanged)
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub cboShop_SelectionChanged(ByVal sender As System.Object, ByVal e As System.Windows.Controls.SelectionChangedEventArgs) Handles cboShop.SelectionChanged
		' SelectedIndex is -1 while ItemsSource is being replaced; rebuilding the payment list
		' then is skipped.
		If -1 < cboShop.SelectedIndex Then
			SetPaymentCombo()
			If 0 < cboPayment.Items.Count Then
				' After a rebuild the payment filter always goes back to "すべて", because an index
				' from the old list may now point to a different method.
				cboPayment.SelectedIndex = 0
			End If
		End If
	End Sub

	''' <summary>
	''' 検索条件オプション(Checked)
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub optWhereChecked(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles _
		optWhereAll.Checked, optWhereNotYet.Checked, optWhereOrdYmd.Checked, optWhereSyuYmd.Checked, optWhereID.Checked
		' All five options share this handler; the Unchecked side is not handled, so only the
		' newly checked option sets the control state.
		Dim opt As RadioButton = CType(sender, RadioButton)
		' IsChecked is nullable; it is compared to True to ignore the indeterminate state.
		If opt.IsChecked = True Then
			AdjustWhere(opt)
		End If
	End Sub

	''' <summary>
	''' 検索条件が変わったら,入力項目を制御する
	''' </summary>
	''' <param name="opt">イベントソース</param>
	Private Sub AdjustWhere(ByRef opt As RadioButton)
		' Options are matched by control name. "全件" and "未抽出のみ" use no dates or IDs, so all those
		' inputs are disabled.
		If String.Compare(opt.Name, optWhereAll.Name) = 0 OrElse String.Compare(opt.Name, optWhereNotYet.Name) = 0 Then
			'全件,未抽出のみ
			txtStDate.IsEnabled = False
			txtEdDate.IsEnabled = False
			' The date options enable only the two date pickers.
			txtFromID.IsEnabled = False
			txtToID.IsEnabled = False
			btnFromIDUp.IsEnabled = False
			btnFromIDDown.IsEnabled = False
			btnToIDUp.IsEnabled = False
			btnToIDDown.IsEnabled = False
		ElseIf String.Compare(opt.Name, optWhereOrdYmd.Name) = 0 OrElse String.Compare(opt.Name, optWhereSyuYmd.Name) = 0 Then
			'受注日,出荷日
			txtStDate.IsEnabled = True
			txtEdDate.IsEnabled = True
			txtFromID.IsEnabled = False
			txtToID.IsEnabled = False
			btnFromIDUp.IsEnabled = False
			btnFromIDDown.IsEnabled = False
			btnToIDUp.IsEnabled = False
			btnToIDDown.IsEnabled = False
		ElseIf String.Compare(opt.Name, optWhereID.Name) = 0 Then
			'ID
			txtStDate.IsEnabled = False
			txtEdDate.IsEnabled = False
			' The ID option enables the two ID boxes and their up/down buttons.
			txtFromID.IsEnabled = True
			txtToID.IsEnabled = True
			btnFromIDUp.IsEnabled = True
			btnFromIDDown.IsEnabled = True
			btnToIDUp.IsEnabled = True
			btnToIDDown.IsEnabled = True
		End If
	End Sub

	''' <summary>
	''' ID(離フォーカス)
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub txtID_PreviewLostKeyboardFocus(ByVal sender As System.Object, ByVal e As System.Windows.Input.KeyboardFocusChangedEventArgs) Handles _
		txtFromID.PreviewLostKeyboardFocus, txtToID.PreviewLostKeyboardFocus
		' Shared by both ID boxes; runs before focus leaves, so marking the event handled below
		' keeps focus in the box.
		Dim t As TextBox = CType(sender, TextBox)
		' With no orders (maxId = 0) the box is set to 1 and the lookup is skipped, so no "not
		' found" message appears.
		If maxId = 0 Then
			t.Text = "1"
			Return
		End If
		' "0", a value above maxId, or a blank box are all replaced by maxId. For example, with
		' maxId 1520, typing 9999 gives 1520.
		If String.Compare(t.Text, "0") = 0 Then
			t.Text = maxId.ToString
		ElseIf maxId < StringLib.EmptyToZeroI(t.Text) Then
			t.Text = maxId.ToString
		ElseIf String.IsNullOrWhiteSpace(t.Text) Then
			t.Text = maxId.ToString
		End If

		' Refreshes the name label for the box. If no order has that ID, the warning is shown and
		' focus stays in the box until a valid ID is entered.
		If Not GetSimei(t) Then
			' Setting Handled on PreviewLostKeyboardFocus cancels the focus change.
			e.Handled = True
			MessageBoxEx.Show(Me, "IDが見つかりません。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
		End If
	End Sub

	''' <summary>
	''' IDに対応する氏名を取得し画面にセットする
	''' </summary>
	''' <param name="txtID">対象のテキストID</param>
	''' <returns>(True)取得,(False)未取得</returns>
	Private Function GetSimei(ByRef txtID As TextBox) As Boolean
		' The ID is embedded as the integer from EmptyToZeroI, so non-numeric text is looked up as
		' whatever number that helper returns.
		Dim el As XElement = <SQL>
SELECT
	[氏名]
FROM [CHUMON]
WHERE [ID] = <%= StringLib.EmptyToZeroI(txtID.Text) %></SQL>
		Dim sql As String = el.Value.Trim()
		Using dt As DataTable = _db.Read(sql)
			' On a match, only the label next to the given box is updated, chosen by the box's
			' name.
			If 0 < dt.Rows.Count Then
				Dim r As DataRow = dt.Rows(0)
				If String.Compare(txtID.Name, txtFromID.Name) = 0 Then
					lblFromID.Content = StringLib.NullToEmpty(r("氏名").ToString)
				ElseIf String.Compare(txtID.Name, txtToID.Name) = 0 Then
					lblToID.Content = StringLib.NullToEmpty(r("氏名").ToString)
				End If
			Else
				' No order has this ID; the label keeps its previous name.
				Return False
			End If
		End Using

		Return True
	End Function

	''' <summary>
	''' ID上下ボタンの処理
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub btnFromIDUpDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles _
		btnFromIDUp.Click, btnFromIDDown.Click
		' The same handler serves the up and down buttons of the start ID; the down button
		' searches for lower IDs.
		Dim b As Button = CType(sender, Button)
		Dim isDesc As Boolean = False
		If String.Compare(b.Name, btnFromIDDown.Name) = 0 Then
			isDesc = True
		End If
		' Moves to the nearest existing order ID, skipping gaps. For example, with IDs 5, 7 and
		' 12, up from 7 gives 12 and down from 7 gives 5.
		Dim nextId As Integer = GetNextOrderID(StringLib.EmptyToZeroI(txtFromID.Text), isDesc)
		' 0 means there is nothing further in that direction (or an error); the box is left as it
		' is at either end of the range.
		If 0 < nextId Then
			txtFromID.Text = nextId.ToString
			GetSimei(txtFromID)
		End If
	End Sub

	''' <summary>
	''' ID上下ボタンの処理
	''' </summary>
	''' <param name="sender">イベントソース</param>
	''' <param name="e">イベントデータ</param>
	Private Sub btnToIDUpDown_Click(ByVal sender As System.Object, ByVal e As System.Windows.RoutedEventArgs) Handles _
		btnToIDUp.Click, btnToIDDown.Click
		' Same logic as the start-ID buttons, applied to the end-ID box.
		Dim b As Button = CType(sender, Button)
		Dim isDesc As Boolean = False
		If String.Compare(b.Name, btnToIDDown.Name) = 0 Then
			isDesc = True
		End If
		' EmptyToZeroI is applied to the box text, so an empty box is searched from that helper's
		' result.
		Dim nextId As Integer = GetNextOrderID(StringLib.EmptyToZeroI(txtToID.Text), isDesc)
		If 0 < nextId Then
			txtToID.Text = nextId.ToString
			GetSimei(txtToID)
		End If
	End Sub

	''' <summary>
	''' 指定されたID以降(または以前)の,次のIDを取得する
	''' </summary>
	''' <param name="curId">指定ID</param>
	''' <param name="isDesc">(True)指定IDより小さい付近を取得, (False)指定IDより大きい付近を取得</param>
	''' <returns>次の取得したID</returns>
	Private Function GetNextOrderID(ByVal curId As Integer, ByVal isDesc As Boolean) As Integer
		' The wait cursor is shown during the query and restored in Finally, even when the query
		' fails.
		Dim crsr = Me.Cursor
		Dim nextID As Integer = 0

		Me.Cursor = Cursors.Wait
		Try
			Dim el As XElement
			' Up selects the smallest ID greater than curId; down selects the largest ID less than
			' curId. &gt; and &lt; are the XML escapes for > and < inside the literal.
			If Not isDesc Then
				'上ボタン
				el = <SQL>
						SELECT TOP 1
							[ID]
						FROM [CHUMON]
						WHERE [ID] &gt; <%= curId %>
						ORDER BY
							[ID]
					</SQL>
			Else
				'下ボタン
				el = <SQL>
						SELECT TOP 1
							[ID]
						FROM [CHUMON]
						WHERE [ID] &lt; <%= curId %>
						ORDER BY
							[ID] DESC
					</SQL>
			End If
			' Tabs from the indented literal are turned into spaces before the query is sent.
			Dim sql As String = el.Value.Trim().Replace(vbTab, " ")
			Using dt As DataTable = _db.Read(sql)
				' No row means no ID exists beyond curId in that direction, so nextID stays 0.
				If 0 < dt.Rows.Count Then
					Dim r As DataRow = dt.Rows(0)
					nextID = StringLib.EmptyToZeroI(r("ID").ToString)
				End If
			End Using
		Catch ex As Exception
			' On error a message is shown and 0 is returned, which callers treat as "no move".
			MessageBoxEx.Show(Me, ex.Message, Me.Title, MessageBoxButton.OK, MessageBoxImage.Error)
		Finally
			Me.Cursor = crsr
		End Try

		' Always ≥ 0; 0 means "no next ID" to both callers.
		Return nextID
	End Function

	''' <summary>
	''' SQL作成
	''' </summary>
	''' <returns>(実行時の)SQL文字列</returns>
	Private Function MakeSQL() As String
		' Conditions are appended in order, and CheckWhereAnd gives "WHERE" to the first one and "
		' AND" to the rest. Nothing appended means no WHERE clause.
		Dim where As New StringBuilder()
		If optWhereAll.IsChecked = True Then
			'全件

		ElseIf optWhereNotYet.IsChecked = True Then
			'未抽出のみ
			where.AppendFormat("{0} [CHUMON].[出力区分] = 0", CheckWhereAnd(where))

		ElseIf optWhereOrdYmd.IsChecked = True Then
			'受注日
			If Not String.IsNullOrWhiteSpace(txtStDate.Text) Then
				' Date bounds are compared as text taken from the pickers. For example, start and
				' end set gives "WHERE [CHUMON].[受注日] >= '…' AND [CHUMON].[受注日] <= '…'".
				where.AppendFormat("{0} [CHUMON].[受注日] >= '{1}'", CheckWhereAnd(where), _db.Escape(txtStDate.Text))
			End If
			If Not String.IsNullOrWhiteSpace(txtEdDate.Text) Then
				where.AppendFormat("{0} [CHUMON].[受注日] <= '{1}'", CheckWhereAnd(where), _db.Escape(txtEdDate.Text))
			End If

		ElseIf optWhereSyuYmd.IsChecked = True Then
			'出荷日
			If Not String.IsNullOrWhiteSpace(txtStDate.Text) Then
				where.AppendFormat("{0} [CHUMON].[出荷日] >= '{1}'", CheckWhereAnd(where), _db.Escape(txtStDate.Text))
			End If
			If Not String.IsNullOrWhiteSpace(txtEdDate.Text) Then
				where.AppendFormat("{0} [CHUMON].[出荷日] <= '{1}'", CheckWhereAnd(where), _db.Escape(txtEdDate.Text))
			End If

		ElseIf optWhereID.IsChecked = True Then
			'ID
			If StringLib.EmptyToZeroI(txtFromID.Text) <> 0 Then
				' A zero or empty ID adds no bound. CheckEntry has already rejected zero for both
				' boxes before an export.
				where.AppendFormat("{0} [CHUMON].[ID] >= {1}", CheckWhereAnd(where), StringLib.EmptyToZeroI(txtFromID.Text))
			End If
			If StringLib.EmptyToZeroI(txtToID.Text) <> 0 Then
				where.AppendFormat("{0} [CHUMON].[ID] <= {1}", CheckWhereAnd(where), StringLib.EmptyToZeroI(txtToID.Text))
			End If
		End If

		' Payment index 0 is "すべて", so no payment condition is added.
		If cboPayment.SelectedIndex = 0 Then
			'すべて

		ElseIf cboPayment.SelectedIndex = 1 Then
			'代引き以外
			If isExist_NotEqual Then
				'"代引き 以外" が存在する
				where.AppendFormat("{0} [CHUMON].[支払方法] <> '{1}'", CheckWhereAnd(where), _db.Escape(DirectCast(cboPayment.Items(daibikiIndex), String)))
			Else
				' Without a COD method, index 1 is an ordinary method, and the combo text is
				' matched exactly.
				where.AppendFormat("{0} [CHUMON].[支払方法] = '{1}'", CheckWhereAnd(where), _db.Escape(cboPayment.Text))
			End If

		Else
			' Every other index is a real method and is matched exactly, using the displayed text.
			where.AppendFormat("{0} [CHUMON].[支払方法] = '{1}'", CheckWhereAnd(where), _db.Escape(cboPayment.Text))
		End If

		' Index 0 of the shop combo is "すべて" and adds no shop condition.
		If 0 < cboShop.SelectedIndex Then
			where.AppendFormat("{0} [CHUMON].[ショップID] = '{1}'", CheckWhereAnd(where), _db.Escape(DirectCast(cboShop.SelectedValue, String)))
		End If

		' Every CHUMON column plus the destination columns. SOUF_NO is needed by GetDetailData to
		' pick each destination's items.
		Dim fields As New StringBuilder()
		fields.Append("SELECT")
		fields.Append(" [CHUMON].*")
		fields.Append(",[CHUMON_Z].[SOUF_NO]")
		fields.Append(",[CHUMON_Z].[SOUF_COMPANY]")
		fields.Append(",[CHUMON_Z].[SOUF_DIVISION]")
		fields.Append(",[CHUMON_Z].[SOUF_SIMEI]")
		fields.Append(",[CHUMON_Z].[SOUF_YUBIN]")
		fields.Append(",[CHUMON_Z].[SOUF_JUSYO]")
		fields.Append(",[CHUMON_Z].[SOUF_TEL]")
		fields.Append(",[CHUMON_Z].[SOUF_NOSHI]")
		fields.Append(",[CHUMON_Z].[SOUF_NOSHITEXT]")
		fields.Append(",[CHUMON_Z].[SOUF_HDELIDATE]")
		fields.Append(",[CHUMON_Z].[SOUF_HDELITIME]")
		fields.Append(",[CHUMON_Z].[SOUF_DELIDATE]")
		fields.Append(",[CHUMON_Z].[SOUF_DELITIME]")
		fields.Append(",[CHUMON_Z].[SOUF_TRANSFER]")
		fields.Append(",[CHUMON_Z].[SOUF_TRANSFERURL]")
		fields.Append(",[CHUMON_Z].[SOUF_TRANSFERNO]")
		fields.Append(",[CHUMON_Z].[SOUF_TRANSFERKBN]")
		fields.Append(" FROM [CHUMON]")
		' The LEFT OUTER JOIN keeps orders that have no destination row; their SOUF_* values are
		' null. An order with n destinations appears n times.
		fields.Append(" LEFT OUTER JOIN [CHUMON_Z]")
		fields.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")

		' Ordering by ID and then destination number keeps each order's destination rows together
		' in the output.
		Dim order As New StringBuilder()
		order.Append("ORDER BY")
		order.Append(" [CHUMON].[ID]")
		order.Append(",[CHUMON_Z].[SOUF_NO]")

		' With no conditions the WHERE part is empty, and only extra spaces separate the SELECT
		' from the ORDER BY.
		Return String.Format("{0} {1} {2}", fields.ToString, where.ToString, order.ToString)
	End Function

	''' <summary>
	''' WHERE句の AND を付ける
	''' </summary>
	''' <param name="sql">WHERE句文字列</param>
	''' <returns>WHERE句が空なら "WHERE",それ以外は " AND"</returns>
	Private Function CheckWhereAnd(ByVal sql As StringBuilder) As String
		' An empty builder means no condition has been written yet, so this one starts the WHERE
		' clause. The leading space in " AND" separates it from the previous condition.
		If String.IsNullOrWhiteSpace(sql.ToString) Then
			Return "WHERE"
		End If

		' For example, the second condition gets " AND", producing "WHERE a AND b".
		Return " AND"
	End Function

	''' <summary>
	''' 入力項目チェック
	''' </summary>
	''' <returns>(True)問題なし,(False)問題あり</returns>
	Private Function CheckEntry() As Boolean
		' "全件" and "未抽出のみ" need no input and always pass.
		If optWhereAll.IsChecked = True Then
			'全件

		ElseIf optWhereNotYet.IsChecked = True Then
			'未抽出のみ

		ElseIf optWhereOrdYmd.IsChecked = True OrElse optWhereSyuYmd.IsChecked = True Then
			' Both dates are required for the date options. The empty one gets focus so the user
			' can fill it in before pressing export again.
			If String.IsNullOrWhiteSpace(txtStDate.Text) Then
				MessageBoxEx.Show(Me, "日付を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
				Keyboard.Focus(txtStDate)
				Return False
			End If
			If String.IsNullOrWhiteSpace(txtEdDate.Text) Then
				MessageBoxEx.Show(Me, "日付を入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
				Keyboard.Focus(txtEdDate)
				Return False
			End If

		ElseIf optWhereID.IsChecked = True Then
			' Both IDs must be non-zero. Start ≤ end is not checked, and reversed bounds simply
			' match no rows.
			If StringLib.EmptyToZeroI(txtFromID.Text) = 0 Then
				MessageBoxEx.Show(Me, "IDを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
				Keyboard.Focus(txtFromID)
				Return False
			End If
			If StringLib.EmptyToZeroI(txtToID.Text) = 0 Then
				MessageBoxEx.Show(Me, "IDを入力して下さい。", Me.Title, MessageBoxButton.OK, MessageBoxImage.Warning)
				Keyboard.Focus(txtToID)
				Return False
			End If
		End If

		Return True
	End Function

	''' <summary>
	''' 各項目の内容を取得する(データテーブル結合,商品項目作成)
	''' </summary>
	''' <param name="dtID">[IN](ByRef)データテーブル, [OUT](ByRef)データテーブル</param>
	''' <param name="maxItemNo">[OUT]最大の商品項目数</param>
	Private Sub GetDetailData(ByRef dtID As DataTable, ByRef maxItemNo As Integer)
		' For each result row this reads the line items of that order and destination, adds ten
		' string columns per item position to the table as needed, and returns the largest item
		' count in maxItemNo.
		Dim sql As New StringBuilder
		Dim no As Integer = 0	'項目数
		Dim colNo As String = String.Empty
		Dim t_type As Type = GetType(String)
		' Reset so that a table with no rows, or rows with no items, gives 0 and no item columns
		' are written.
		maxItemNo = 0

		' Columns are added to the same table being iterated, so every row gains the new columns;
		' earlier rows hold DBNull there.
		For Each row As DataRow In dtID.Rows
			sql.Length = 0
			sql.Append("SELECT")
			sql.Append(" [ITEM_NO]")
			sql.Append(",[ITEM_ID]")
			sql.Append(",[ITEM_MEI]")
			sql.Append(",[ITEM_TANKA]")
			sql.Append(",[ITEM_QTY]")
			sql.Append(",[ITEM_PRICE]")
			sql.Append(",[ITEM_TAX]")
			sql.Append(",[ITEM_COLOR]")
			sql.Append(",[ITEM_SIZE]")
			sql.Append(",[ITEM_MEMO]")
			sql.Append(",[ITEM_RECNO]")
			sql.Append(",[REDUCEDKBN]")
			sql.Append(",[TAXRATE]")
			sql.Append(" FROM [CHUMON_D]")
			' Items are selected by order ID and by the row's destination number, so each
			' destination row gets only its own items.
			sql.AppendFormat(" WHERE [ID] = {0}", StringLib.EmptyToZeroI(row("ID").ToString))
			' For an order without a CHUMON_Z row, SOUF_NO is null, and whatever EmptyToZeroI
			' returns for it is used as the destination number.
			sql.AppendFormat(" AND [ITEM_DESTNO] = {0}", StringLib.EmptyToZeroI(row("SOUF_NO").ToString))

			Using dtD As DataTable = _db.Read(sql.ToString)
				' Item positions restart at 1 for every row. The positions follow the order in
				' which CHUMON_D returns its rows, because the query has no ORDER BY.
				no = 0
				For Each rowD As DataRow In dtD.Rows
					no += 1
					colNo = no.ToString

					' A block of columns is created only the first time any row reaches this item
					' position. For example, rows with 2, 4 and 1 items give blocks 1 to 4.
					If Not dtID.Columns.Contains("商品ID" & colNo) Then
						dtID.Columns.Add("商品ID" & colNo, t_type)
						dtID.Columns.Add("商品名" & colNo, t_type)
						dtID.Columns.Add("カラー" & colNo, t_type)
						dtID.Columns.Add("サイズ" & colNo, t_type)
						dtID.Columns.Add("単価" & colNo, t_type)
						dtID.Columns.Add("注文数量" & colNo, t_type)
						dtID.Columns.Add("小計" & colNo, t_type)
						' The memo column is filled but not written by either output branch.
						dtID.Columns.Add("商品メモ" & colNo, t_type)
						dtID.Columns.Add("軽減区分" & colNo, t_type)
						dtID.Columns.Add("税率" & colNo, t_type)
					End If

					' All item values are stored as strings because the new columns are typed
					' String; the export branches convert them back to numbers.
					row("商品ID" & colNo) = StringLib.NullToEmpty(rowD("ITEM_ID").ToString)
					row("商品名" & colNo) = StringLib.NullToEmpty(rowD("ITEM_MEI").ToString)
					row("カラー" & colNo) = StringLib.NullToEmpty(rowD("ITEM_COLOR").ToString)
					row("サイズ" & colNo) = StringLib.NullToEmpty(rowD("ITEM_SIZE").ToString)
					' Numbers go through EmptyToZeroD before ToString, so a null price is stored
					' as "0".
					row("単価" & colNo) = StringLib.EmptyToZeroD(rowD("ITEM_TANKA").ToString).ToString
					row("注文数量" & colNo) = StringLib.EmptyToZeroD(rowD("ITEM_QTY").ToString).ToString
					row("小計" & colNo) = StringLib.EmptyToZeroD(rowD("ITEM_PRICE").ToString).ToString
					row("商品メモ" & colNo) = StringLib.NullToEmpty(rowD("ITEM_MEMO").ToString)
					' A reduced-rate code of 1 becomes 軽減税率 and 2 becomes 旧税率; any other value,
					' including null, leaves the column empty.
					Select Case StringLib.EmptyToZeroI(rowD("REDUCEDKBN").ToString)
						Case 1
							row("軽減区分" & colNo) = "軽減税率"
						Case 2
							row("軽減区分" & colNo) = "旧税率"
						Case Else
							row("軽減区分" & colNo) = String.Empty
					End Select
					row("税率" & colNo) = StringLib.EmptyToZeroD(rowD("TAXRATE").ToString).ToString
				Next

				' maxItemNo ends as the largest item count of any single row, which sets the
				' number of item blocks in the header and in every output line.
				If maxItemNo < no Then
					maxItemNo = no
				End If
			End Using
		Next

	End Sub

#End Region

#Region "列挙体"
	''' <summary>
	''' Chosen by ExportData from the file extension: ftExcel only for names ending in .xlsx, and
	''' ftText for everything else.
	''' </summary>
	Private Enum FileType
		''' <summary>
		''' テキスト
		''' </summary>
		ftText = 0
		''' <summary>
		''' エクセル
		''' </summary>
		ftExcel
	End Enum

#End Region

	''' <summary>
	''' 画面の拡大率設定処理
	''' </summary>
	Private Sub OrderExport_SourceInitialized(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SourceInitialized
		' Runs once the window has its native handle, before it is first shown, so the scale is
		' applied before the first paint.
		CommonClass.WindowScale(Me)
	End Sub

End Class
