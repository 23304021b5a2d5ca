' Prepares and lays out a section report of orders. MakeWorkTable reads the orders queued in
' WK_PRINT under this computer's name, joins their header, recipient and line data, and writes
' them into WK_NOUHIN as one row per printed page with up to five item slots, numbered per
' recipient and per order. Rows of both work tables are keyed by the computer name, so each
' machine reads and clears only its own rows. S_Visible hides decoration controls of the Detail
' section depending on dbRep.Paper_type, and S_Edit_Company with Edit_CompanyDivision re-splits
' company and division text at a byte width measured for a label. The NullTo helpers and
' SpaceToCrlf convert single values.
Imports System.Text

Partial Public Class rptNouhin
	Inherits GrapeCity.ActiveReports.SectionReport

#Region "コントロール宣言部"

	''' <summary>
	''' Detail section of the report; S_Visible walks its Controls collection to show or hide
	''' decoration controls.
	''' </summary>
	Private WithEvents Detail As GrapeCity.ActiveReports.SectionReportModel.Detail

#End Region

#Region "帳票別変数"

#End Region

#Region "帳票別処理"

	'''==========================================================================================
	''' <summary>
	''' 伝票種別の設定による可・不可の制御
	''' </summary>
	''' <remarks></remarks>
	Private Sub S_Visible()

		' Visibility applied in the loop below; it starts False, so any Paper_type other than 0 or
		' 1 hides the same controls as 1.
		Dim _flg As Boolean

		Select Case dbRep.Paper_type
			Case 0
				_flg = True
				' Paper type 0 leaves every control as designed: Exit Sub returns before the loop,
				' so the True assigned above is never applied.
				Exit Sub
			Case 1
				_flg = False
		End Select

		' Only labels, lines and shapes are touched; every other control keeps its visibility.
		' TypeName gives the runtime class name, lower-cased so the match ignores case.
		For Each _obj As GrapeCity.ActiveReports.SectionReportModel.ARControl In Detail.Controls
			Select Case LCase(TypeName(_obj))

				Case "label"
					' Labels whose name starts with lbl, in any case, keep their designed
					' visibility; all other labels follow _flg.
					If LCase(Left(_obj.Name, 3)) = "lbl" Then

					Else
						_obj.Visible = _flg
					End If

				Case "line", "shape"
					_obj.Visible = _flg

			End Select
		Next

	End Sub

	''' <summary>
	''' 帳票データの作成
	''' </summary>
	''' <remarks></remarks>
	Private Sub MakeWorkTable()

		' One builder is reused for every statement; each block resets Length to 0 first,
		' otherwise the previous statement's text would lead the new one.
		Dim sql As New StringBuilder
		Dim dt As DataTable

		Dim dr As DataRow

		' Keys of the previous row, compared with the current row to detect a new order or a new
		' recipient.
		Dim saveID As Integer
		Dim saveZSoufNo As Integer
		' Page number within the current recipient; it restarts at 1 for each recipient.
		Dim wkPageNo As Integer
		' Item slot on the current page, 1 to 5; it selects the numbered column set written for
		' the row.
		Dim wkCount As Integer
		Dim blnNewPage As Boolean
		' Running page number across the whole order; it is written as SEIPAGENO and, once later
		' pages exist, as MAXSEIPAGENO.
		Dim wkMaxSeiPageNo As Integer
		' Tax reference date from CommonClass.GetTaxKijyunDate, recomputed for each new page;
		' Nothing is written as SQL NULL.
		Dim wkTaxKbn As Date?

		' ワークテーブルのクリア
		sql.Length = 0
		' Only this computer's rows are deleted, so runs on other machines keep their work rows.
		sql.Append("DELETE FROM [WK_NOUHIN]")
		sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
		_db.Execute(sql.ToString())

		sql.Length = 0
		' The inner joins drop any queued ID without a CHUMON_Z recipient or without a CHUMON_D
		' line for that recipient (lines match by ITEM_DESTNO = SOUF_NO); SHOP, ITEM and CHUMON_T
		' are left-joined, so a missing row there gives NULL columns instead of dropping the line.
		sql.Append("SELECT")
		sql.Append(" [CHUMON].[ID]")
		sql.Append(",[氏名]")
		sql.Append(",[会社名]")
		sql.Append(",[所属]")
		sql.Append(",[顧客番号]")
		sql.Append(",[住所]")
		sql.Append(",[出荷日]")
		sql.Append(",[電話番号]")
		sql.Append(",[請求日]")
		sql.Append(",[メールアドレス]")
		sql.Append(",[郵便番号]")
		sql.Append(",[ショップID]")
		sql.Append(",[ショップ名]")
		sql.Append(",[ショップ郵便番号]")
		sql.Append(",[ショップ住所]")
		sql.Append(",[ショップ電話番号]")
		sql.Append(",[CHUMON_D].[ITEM_ID] AS [商品ID]")
		sql.Append(",[CHUMON_D].[ITEM_MEI] AS [商品名]")
		sql.Append(",[CHUMON_D].[ITEM_QTY] AS [注文数量]")
		sql.Append(",[ITEM].[TANI] AS [単位]")
		sql.Append(",[CHUMON_D].[ITEM_PRICE] AS [小計]")
		sql.Append(",[CHUMON_D].[ITEM_TAX] AS [消費税区分]")
		sql.Append(",[CHUMON_D].[ITEM_COLOR] AS [商品カラー]")
		sql.Append(",[CHUMON_D].[ITEM_SIZE] AS [商品サイズ]")
		sql.Append(",[支払方法]")
		sql.Append(",[商品代金]")
		sql.Append(",[送料]")
		sql.Append(",[決済手数料]")
		sql.Append(",[消費税]")
		sql.Append(",[請求額]")
		sql.Append(",[ポイント利用]")
		sql.Append(",[クーポン利用]")
		sql.Append(",[CHUMON_Z].[SOUF_NO]")
		sql.Append(",[SOUF_COMPANY] AS [贈答先会社名]")
		sql.Append(",[SOUF_DIVISION] AS [贈答先所属]")
		sql.Append(",[SOUF_SIMEI] AS [贈答先氏名]")
		sql.Append(",[SOUF_YUBIN] AS [贈答先郵便番号]")
		sql.Append(",[SOUF_JUSYO] AS [贈答先住所]")
		sql.Append(",[SOUF_TEL] AS [贈答先電話番号]")
		sql.Append(",[請求先会社名]")
		sql.Append(",[請求先所属]")
		sql.Append(",[請求先氏名]")
		sql.Append(",[請求先郵便番号]")
		sql.Append(",[請求先住所]")
		sql.Append(",[請求先電話番号]")
		sql.Append(",[SHIPPING_TAXKBN]")
		sql.Append(",[HANDLING_TAXKBN]")
		sql.Append(",[TAX_RATE]")
		sql.Append(",[CHUMON_D].[REDUCEDKBN] AS [軽減区分]")
		sql.Append(",[ZEIRATE1]")
		sql.Append(",[ZEIRATE1KIN]")
		sql.Append(",[ZEIRATE1ZEI]")
		sql.Append(",[ZEIRATE2]")
		sql.Append(",[ZEIRATE2KIN]")
		sql.Append(",[ZEIRATE2ZEI]")
		sql.Append(",[ZEIRATE3]")
		sql.Append(",[ZEIRATE3KIN]")
		sql.Append(",[ZEIRATE3ZEI]")
		sql.Append(",[受注日]")
		sql.Append(",[出荷予定日]")
		sql.Append(",[請求日]")
		sql.Append(",[電子決済受付No]")
		sql.Append(" FROM [WK_PRINT]")
		sql.Append(" INNER JOIN [CHUMON]")
		sql.Append(" ON [CHUMON].[ID] = [WK_PRINT].[ID]")
		sql.Append(" INNER JOIN [CHUMON_Z]")
		sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
		sql.Append(" INNER JOIN [CHUMON_D]")
		sql.Append(" ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]")
		sql.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
		sql.Append(" LEFT OUTER JOIN [SHOP]")
		sql.Append(" ON [SHOP].[SHOP_ID] = [CHUMON].[ショップID]")
		sql.Append(" LEFT OUTER JOIN [ITEM]")
		sql.Append(" ON [ITEM].[SHOP_ID] = [CHUMON].[ショップID]")
		sql.Append(" AND [ITEM].[ITEM_ID] = [CHUMON_D].[ITEM_ID]")
		sql.Append(" LEFT OUTER JOIN [CHUMON_T]")
		sql.Append(" ON [CHUMON_T].[ID] = [CHUMON].[ID]")
		sql.AppendFormat(" WHERE [WK_PRINT].[CLIENT_NAME] = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
		' The paging loop depends on this order: all lines of one order and one recipient must be
		' adjacent, in ITEM_NO order, for the key-change checks to open pages correctly.
		sql.Append(" ORDER BY")
		sql.Append(" [WK_PRINT].[ID]")
		sql.Append(",[CHUMON_Z].[SOUF_NO]")
		sql.Append(",[CHUMON_D].[ITEM_NO]")

		dt = _db.Read(sql.ToString)

		Try

			' Starting saveID at 0 makes the first row open a page, provided its ID converts to a
			' nonzero integer.
			saveID = 0
			saveZSoufNo = 0
			wkPageNo = 0
			wkCount = 0
			blnNewPage = False
			wkMaxSeiPageNo = 0
			wkTaxKbn = Nothing

			For Each dr In dt.Rows

				' Incremented before the checks, so the sixth line of the same page reaches 6 and
				' trips the overflow branch.
				wkCount += 1
				blnNewPage = False

				If saveID <> Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString) Then
					wkPageNo = 1
					blnNewPage = True
					wkCount = 1
					wkMaxSeiPageNo = 1
				ElseIf saveZSoufNo <> Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SOUF_NO").ToString) Then
					wkPageNo = 1
					blnNewPage = True
					wkCount = 1
					wkMaxSeiPageNo += 1
				ElseIf wkCount > 5 Then
					wkPageNo += 1
					blnNewPage = True
					wkCount = 1
					wkMaxSeiPageNo += 1
				End If

				' Only the first line of a page inserts a row, filling slot 1 and all header,
				' recipient, billing and tax-summary columns; later lines on the page only update
				' their own slot.
				If blnNewPage Then
					'税率計算基準日付の設定
					wkTaxKbn = CommonClass.GetTaxKijyunDate(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("受注日").ToString), _
													  Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("出荷予定日").ToString), _
													  Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("出荷日").ToString), _
													  Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求日").ToString))

					' ワークテーブル作成
					sql.Length = 0
					' The column list and the VALUES below are matched by position; adding or
					' moving a column needs the same change in both.
					sql.Append("INSERT INTO [WK_NOUHIN](")
					sql.Append("CLIENT_NAME")
					sql.Append(",ID")
					sql.Append(",SOUF_NO")
					sql.Append(",PAGENO")
					sql.Append(",氏名")
					sql.Append(",会社名")
					sql.Append(",所属")
					sql.Append(",顧客番号")
					sql.Append(",住所")
					sql.Append(",出荷日")
					sql.Append(",電話番号")
					sql.Append(",請求日")
					sql.Append(",メールアドレス")
					sql.Append(",郵便番号")
					sql.Append(",ショップID")
					sql.Append(",ショップ名")
					sql.Append(",ショップ郵便番号")
					sql.Append(",ショップ住所")
					sql.Append(",ショップ電話番号")
					sql.Append(",商品ID1")
					sql.Append(",商品名1")
					sql.Append(",注文数量1")
					sql.Append(",単位1")
					sql.Append(",小計1")
					sql.Append(",消費税区分1")
					sql.Append(",商品カラー1")
					sql.Append(",商品サイズ1")
					sql.Append(",支払方法")
					sql.Append(",商品代金")
					sql.Append(",送料")
					sql.Append(",決済手数料")
					sql.Append(",消費税")
					sql.Append(",請求額")
					sql.Append(",ポイント利用")
					sql.Append(",クーポン利用")
					sql.Append(",贈答先会社名")
					sql.Append(",贈答先所属")
					sql.Append(",贈答先氏名")
					sql.Append(",贈答先郵便番号")
					sql.Append(",贈答先住所")
					sql.Append(",贈答先電話番号")
					sql.Append(",請求先会社名")
					sql.Append(",請求先所属")
					sql.Append(",請求先氏名")
					sql.Append(",請求先郵便番号")
					sql.Append(",請求先住所")
					sql.Append(",請求先電話番号")
					sql.Append(",SHIPPING_TAXKBN")
					sql.Append(",HANDLING_TAXKBN")
					sql.Append(",TAX_RATE")
					sql.Append(",MAXPAGENO")
					sql.Append(",SEIPAGENO")
					sql.Append(",MAXSEIPAGENO")
					sql.Append(",軽減区分1")
					sql.Append(",ZEIRATE1")
					sql.Append(",ZEIRATE1KIN")
					sql.Append(",ZEIRATE1ZEI")
					sql.Append(",ZEIRATE2")
					sql.Append(",ZEIRATE2KIN")
					sql.Append(",ZEIRATE2ZEI")
					sql.Append(",ZEIRATE3")
					sql.Append(",ZEIRATE3KIN")
					sql.Append(",ZEIRATE3ZEI")
					sql.Append(",税率基準日")
					sql.Append(",受注日")
					sql.Append(",注文番号")
					sql.Append(")VALUES(")
					' Text values are escaped with _db.Escape and quoted; numbers come from
					' EmptyToZeroI or EmptyToZeroD and are appended unquoted.
					sql.AppendFormat("'{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
					sql.AppendFormat(",{0}", wkPageNo)
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("氏名").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("会社名").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("所属").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("顧客番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("住所").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("出荷日").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("電話番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求日").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("メールアドレス").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("郵便番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("ショップID").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("ショップ名").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("ショップ郵便番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("ショップ住所").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("ショップ電話番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品ID").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品名").ToString)))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("注文数量").ToString))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("単位").ToString)))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("小計").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("消費税区分").ToString))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品カラー").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品サイズ").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("支払方法").ToString)))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("商品代金").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("送料").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("決済手数料").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("消費税").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("請求額").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("ポイント利用").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("クーポン利用").ToString))
					'贈答先の場合
					If IsZoutou(dr) Then
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先会社名").ToString)))
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先所属").ToString)))
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先氏名").ToString)))
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先郵便番号").ToString)))
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先住所").ToString)))
						sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("贈答先電話番号").ToString)))
					Else
						sql.Append(",NULL")
						sql.Append(",NULL")
						sql.Append(",NULL")
						sql.Append(",NULL")
						sql.Append(",NULL")
						sql.Append(",NULL")
					End If
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先会社名").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先所属").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先氏名").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先郵便番号").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先住所").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("請求先電話番号").ToString)))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SHIPPING_TAXKBN").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("HANDLING_TAXKBN").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("TAX_RATE").ToString))
					' MAXPAGENO starts as this page's number, and SEIPAGENO and MAXSEIPAGENO both
					' start as the order-wide page number; the updates after the insert raise the
					' maxima on earlier rows once later pages appear.
					sql.AppendFormat(",{0}", wkPageNo)
					sql.AppendFormat(",{0}", wkMaxSeiPageNo)
					sql.AppendFormat(",{0}", wkMaxSeiPageNo)
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("軽減区分").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("ZEIRATE1").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE1KIN").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE1ZEI").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("ZEIRATE2").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE2KIN").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE2ZEI").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("ZEIRATE3").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE3KIN").ToString))
					sql.AppendFormat(",{0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ZEIRATE3ZEI").ToString))
					If wkTaxKbn.HasValue Then
						' Written as a quoted yyyy/MM/dd text literal.
						sql.AppendFormat(",'{0}'", wkTaxKbn.Value.ToString("yyyy/MM/dd"))
					Else
						sql.Append(",NULL")
					End If
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("受注日").ToString)))
					sql.AppendFormat(",'{0}'", _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("電子決済受付No").ToString)))

					sql.Append(")")
				Else

					sql.Length = 0
					sql.Append("UPDATE [WK_NOUHIN] SET")
					' wkCount is 2 to 5 here and picks the column set; the third line of a page,
					' for example, writes 商品ID3 through 軽減区分3.
					sql.AppendFormat(" [商品ID{0}] = '{1}'", wkCount, _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品ID").ToString)))
					sql.AppendFormat(",[商品名{0}] = '{1}'", wkCount, _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品名").ToString)))
					sql.AppendFormat(",[注文数量{0}] = {1}", wkCount, Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("注文数量").ToString))
					sql.AppendFormat(",[単位{0}] = '{1}'", wkCount, _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("単位").ToString)))
					sql.AppendFormat(",[小計{0}] = {1}", wkCount, Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(dr("小計").ToString))
					sql.AppendFormat(",[消費税区分{0}] = {1}", wkCount, Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("消費税区分").ToString))
					sql.AppendFormat(",[商品カラー{0}] = '{1}'", wkCount, _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品カラー").ToString)))
					sql.AppendFormat(",[商品サイズ{0}] = '{1}'", wkCount, _db.Escape(Tortevex.Tsuhan.Common.StringLib.NullToEmpty(dr("商品サイズ").ToString)))
					sql.AppendFormat(",[軽減区分{0}] = {1}", wkCount, Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("軽減区分").ToString))
					sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
					sql.AppendFormat(" AND ID = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString))
					sql.AppendFormat(" AND SOUF_NO = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
					' Targets the row inserted for this page, which wkPageNo still identifies
					' together with client, ID and SOUF_NO.
					sql.AppendFormat(" AND PAGENO = {0}", wkPageNo)

				End If

				_db.Execute(sql.ToString)

				' Every page opened after the first sets MAXPAGENO on all pages of this recipient,
				' including the new one; pages only grow, so the last update leaves the final
				' count. A recipient's first page skips this because its insert already wrote 1.
				If blnNewPage AndAlso wkPageNo > 1 Then
					' MAXPAGENOの設定
					sql.Length = 0
					sql.Append("UPDATE [WK_NOUHIN] SET")
					sql.AppendFormat(" [MAXPAGENO] = {0}", wkPageNo)
					sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
					sql.AppendFormat(" AND ID = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString))
					sql.AppendFormat(" AND SOUF_NO = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
					_db.Execute(sql.ToString)
				End If

				' No SOUF_NO condition here, so every row of the order, across all recipients,
				' gets the new order-wide page total.
				If blnNewPage AndAlso wkMaxSeiPageNo > 1 Then
					' MAXSEIPAGENOの設定
					sql.Length = 0
					sql.Append("UPDATE [WK_NOUHIN] SET")
					sql.AppendFormat(" [MAXSEIPAGENO] = {0}", wkMaxSeiPageNo)
					sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape(Tortevex.Tsuhan.Common.Common.GetComputerName()))
					sql.AppendFormat(" AND ID = {0}", Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString))
					_db.Execute(sql.ToString)
				End If

				' Saved after all writes for the row so the next row's key comparison sees this
				' row's order and recipient.
				saveID = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("ID").ToString)
				saveZSoufNo = Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(dr("SOUF_NO").ToString)

			Next

		Finally

			' Runs even when a statement fails partway through the loop, so the DataTable is
			' always disposed once read.
			If Not dt Is Nothing Then
				dt.Dispose()
			End If

		End Try

	End Sub

	''' <summary>
	''' Returns True as soon as any of the six recipient fields differs from the matching orderer
	''' field after both pass through MakeCompareString and CompareText; False only when all six
	''' match. The row is only read.
	''' </summary>
	Private Function IsZoutou(ByRef dr As DataRow) As Boolean

		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先会社名").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("会社名").ToString)) <> 0 Then
			Return True
		End If
		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先所属").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("所属").ToString)) <> 0 Then
			Return True
		End If
		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先氏名").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("氏名").ToString)) <> 0 Then
			Return True
		End If
		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先郵便番号").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("郵便番号").ToString)) <> 0 Then
			Return True
		End If
		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先住所").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("住所").ToString)) <> 0 Then
			Return True
		End If
		If Tortevex.Tsuhan.Common.StringLib.CompareText(Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("贈答先電話番号").ToString), _
															Tortevex.Tsuhan.Common.StringLib.MakeCompareString(dr("電話番号").ToString)) <> 0 Then
			Return True
		End If

		Return False

	End Function

	''' <summary>
	''' 会社・所属のCRLF編集
	''' </summary>
	''' <param name="strCompany"></param>
	''' <param name="strDivision"></param>
	''' <param name="ctrl"></param>
	''' <remarks></remarks>
	Private Sub S_Edit_Company(ByRef strCompany As String, ByRef strDivision As String, ByRef ctrl As GrapeCity.ActiveReports.SectionReportModel.Label)

		Dim int As Integer
		Dim insCrLf As New InsertCrLf
		Dim _bytSmallFont As Byte

		' Byte width that fits in ctrl for the combined text on CurrentPage, as measured by
		' InsertCrLf.GetMaxByteInCtrl; strCompany and strDivision are then rewritten in place
		' through ByRef.
		int = insCrLf.GetMaxByteInCtrl(CurrentPage, ctrl, strCompany & strDivision)

		'編集処理
		Call Edit_CompanyDivision(strCompany, strDivision, int, _bytSmallFont)

	End Sub

	''' <summary>
	''' 会社名と所属を1行の最大バイト数で分割する
	''' </summary>
	''' <param name="strCompany"></param>
	''' <param name="strDivision"></param>
	''' <param name="intLineLength"></param>
	''' <param name="bytSmallFont"></param>
	''' <remarks></remarks>
	Private Sub Edit_CompanyDivision(ByRef strCompany As String, ByRef strDivision As String, _
									   ByVal intLineLength As Integer, ByRef bytSmallFont As Byte)

		Dim wkData As String
		Dim bln As Integer			'マルチバイトチェック用

		' 会社名と所属の文字数が発生する最大文字以下なら何もしない
		If sjis.LenB(strCompany) <= intLineLength And sjis.LenB(strDivision) <= intLineLength Then
			' Both parts fit within intLineLength bytes, so the strings are returned unchanged.
			bytSmallFont = 0
			Exit Sub
		End If
		'フォント小さく設定区分
		bytSmallFont = 0
		'勤務先と所属のデータを連結
		wkData = strCompany & strDivision


		' The result of CheckMultiByteChar at byte intLineLength picks one of the cut positions
		' below; in every case the two parts together still hold every byte of wkData.
		bln = sjis.CheckMultiByteChar(wkData, intLineLength)
		Select Case bln
			Case 2		'LineMaxBの前
				' Cut one byte earlier: with intLineLength 20 the company part keeps bytes 1-19
				' and the division starts at byte 20.
				strCompany = sjis.LeftB(wkData, intLineLength - 1)
				strDivision = sjis.MidB(wkData, intLineLength)
			Case 3		'LineMaxBの後
				strCompany = sjis.LeftB(wkData, intLineLength)
				strDivision = sjis.MidB(wkData, intLineLength + 1)	'改行位置の前のマルチバイト文字がLineMaxB文字目までだから
			Case Else
				' Default cut: with intLineLength 20 and a 30-byte wkData, company gets bytes 1-20
				' and division bytes 21-30.
				strCompany = sjis.LeftB(wkData, intLineLength)
				strDivision = sjis.MidB(wkData, intLineLength + 1)
		End Select

	End Sub

	''' <summary>
	''' Nothing and DBNull both give 0 before conversion, since CStr throws on DBNull; any other
	''' value goes through CStr and EmptyToZeroI.
	''' </summary>
	Private Function NullToZeroI(ByRef value As Object) As Integer

		If value Is Nothing Then
			Return 0
		Else
			If value Is DBNull.Value Then
				Return 0
			Else
				Return Tortevex.Tsuhan.Common.StringLib.EmptyToZeroI(CStr(value))
			End If
		End If

	End Function

	''' <summary>
	''' Same checks as NullToZeroI, converting through EmptyToZeroD to a Decimal.
	''' </summary>
	Private Function NullToZeroD(ByRef value As Object) As Decimal

		If value Is Nothing Then
			Return 0
		Else
			If value Is DBNull.Value Then
				Return 0
			Else
				Return Tortevex.Tsuhan.Common.StringLib.EmptyToZeroD(CStr(value))
			End If
		End If

	End Function

	''' <summary>
	''' Nothing and DBNull give String.Empty; any other value is converted with CStr and passed to
	''' StringLib.NullToEmpty.
	''' </summary>
	Private Function NullToEmpty(ByRef value As Object) As String

		If value Is Nothing Then
			Return String.Empty
		Else
			If value Is DBNull.Value Then
				Return String.Empty
			Else
				Return Tortevex.Tsuhan.Common.StringLib.NullToEmpty(CStr(value))
			End If
		End If

	End Function

	''' <summary>
	'''  半角空白をCRLFに変換する
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Public Function SpaceToCrlf(value As String) As String
		' Start 1 and count -1 replace every single half-width space, so "A B C" becomes three
		' lines.
		Return Replace(value, Space(1), vbCrLf, 1, -1, CompareMethod.Text)
	End Function

#End Region

End Class
