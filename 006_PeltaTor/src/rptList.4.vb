' Builds the headings and data source for one of five list reports when the report starts,
' choosing the kind by dbRep.Report_no: order, shipping plan, shipped, unpaid or received list.
' Each kind sets the title label, the document name, the date caption and the field the date box
' binds to. It then assembles a SQL query joining orders to the WK_PRINT rows tagged with this
' computer's name, plus their destinations and detail lines. The text is collected in an XElement
' and stripped of tabs, and _db.Read runs it to fill DataSource. The received list also hides the
' detail and per-destination sections and reflows the order group header and footer.
Imports GrapeCity.ActiveReports
Imports Tortevex.Tsuhan.Common

Partial Public Class rptList
	Inherits GrapeCity.ActiveReports.SectionReport

#Region " Event Handler"

	''' <summary>
	''' レポートスタートイベント
	''' </summary>
	Private Sub rptList_ReportStart(sender As Object, e As System.EventArgs) Handles Me.ReportStart
			' Receives the finished SQL text; it stays empty when no case matches.
			Dim reportQuery As String
			' Used only as a text accumulator: each case adds string pieces and reads them back
			' joined through Value.
			Dim queryElement As System.Xml.Linq.XElement
			Dim ns As System.Xml.Linq.XNamespace = System.Xml.Linq.XNamespace.Get("")
			' Name of the accumulator element, with no namespace; the name is never read, only the
			' element's text.
			Dim sql As System.Xml.Linq.XName = ns.GetName("SQL")

			' Empty is the signal tested after the Select: if Report_no matches none of the cases,
			' the query stays empty and no DataSource is set from here.
			reportQuery = String.Empty

		' Each case fixes the title, date caption, date binding and query; only the received list
		' also changes the layout.
		Select Case dbRep.Report_no
      ' Order list: no WHERE clause, so every order this machine put in WK_PRINT prints, sorted by
      ' shop, order date, order ID, destination number and line number.
      Case rptKbn.OrderList
        ' タイトル設定
        lblTitle.Text = "注文一覧表"
        Me.Document.Name = lblTitle.Text
        lblDateTitle.Text = "受注日付"
        ' The date box reads WK_PRINT.ORD_DATE here, while the other four kinds bind it to
        ' WK_PRINT.DATE.
        txtDate.DataField = "ORD_DATE"

        ' クエリ生成
        queryElement = New System.Xml.Linq.XElement(sql)
        ' Four pieces are added in order and Value joins them: the SQL up to the opening quote of
        ' the CLIENT_NAME test, this computer's name passed through _db.Escape, the closing quote,
        ' and the rest of the query. With a machine name of PC01 the condition reads CLIENT_NAME =
        ' 'PC01', so only WK_PRINT rows tagged with that name reach the report.
        queryElement.Add(
          <![CDATA[
						SELECT
							[CHUMON].[氏名]
							,[CHUMON].[顧客番号]
							,[CHUMON].[会社名]
							,[CHUMON].[所属]
							,[CHUMON].[郵便番号]
							,[CHUMON].[住所]
							,[CHUMON].[電話番号]
							,[CHUMON].[メールアドレス]
							,[CHUMON].[受注日]
							,[CHUMON].[出荷日]
							,[CHUMON].[入金日]
							,[CHUMON].[入金額]
							,[CHUMON].[支払方法]
							,[CHUMON].[送料]
							,[CHUMON].[決済手数料]
							,[CHUMON].[消費税]
							,[CHUMON].[ポイント利用] * -1 AS USEPOINT
							,[CHUMON].[クーポン利用] * -1 AS USECOUPON
							,[CHUMON].[請求額]
							,[CHUMON].[意見]
							,[CHUMON].[メモ]
							,[CHUMON].[商品代金]
							,[CHUMON].[ショップID]
							,[CHUMON].[ショップ名]
							,[CHUMON].[送料] + [CHUMON].[決済手数料] - [CHUMON].[ポイント利用] - [CHUMON].[クーポン利用] AS SHIPPINGSUM
							,[WK_PRINT].[CLIENT_NAME]
							,[WK_PRINT].[ID]
							,[WK_PRINT].[COMPANY]
							,[WK_PRINT].[SIMEI]
							,[WK_PRINT].[ORD_DATE]
							,[WK_PRINT].[DATE]
							,[WK_PRINT].[BIKO1]
							,[WK_PRINT].[BIKO2]
							,[WK_PRINT].[BIKO3]
							,[WK_PRINT].[ITEM_ID1]
							,[WK_PRINT].[SEK_GAKU]
							,[WK_PRINT].[EMAIL]
							,[WK_PRINT].[TEL]
							,[WK_PRINT].[YUBIN]
							,[WK_PRINT].[TAX]
							,[WK_PRINT].[INSHI]
							,[CHUMON_Z].[SOUF_NO]
							,[CHUMON_Z].[SOUF_COMPANY]
							,[CHUMON_Z].[SOUF_DIVISION]
							,[CHUMON_Z].[SOUF_SIMEI]
							,[CHUMON_Z].[SOUF_YUBIN]
							,[CHUMON_Z].[SOUF_JUSYO]
							,[CHUMON_Z].[SOUF_TEL]
							,[CHUMON_Z].[SOUF_NOSHI]
							,[CHUMON_Z].[SOUF_NOSHITEXT]
							,[CHUMON_Z].[SOUF_HDELIDATE]
							,[CHUMON_Z].[SOUF_HDELITIME]
							,[CHUMON_Z].[SOUF_DELIDATE]
							,[CHUMON_Z].[SOUF_DELITIME]
							,[CHUMON_D].[ITEM_NO]
							,[CHUMON_D].[ITEM_ID]
							,[CHUMON_D].[ITEM_MEI]
							,[CHUMON_D].[ITEM_TANKA]
							,[CHUMON_D].[ITEM_QTY]
							,[CHUMON_D].[ITEM_GENKA]
							,[CHUMON_D].[ITEM_PRICE]
							,[CHUMON_D].[ITEM_COLOR]
							,[CHUMON_D].[ITEM_SIZE]
							,[CHUMON_D].[ITEM_TAX]
							,[CHUMON_D].[ITEM_SYUDATE]
							FROM [CHUMON]
								INNER JOIN [WK_PRINT]
									ON [WK_PRINT].[ID] = [CHUMON].[ID]
									AND [WK_PRINT].[CLIENT_NAME] = ']]>.Value _
          , _db.Escape(Common.GetComputerName()) _
          , "'",
          <![CDATA[
								LEFT OUTER JOIN [CHUMON_Z]
									ON [CHUMON_Z].[ID] = [CHUMON].[ID]
								LEFT OUTER JOIN [CHUMON_D]
									ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]
									AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]
							ORDER BY
								[CHUMON].[ショップID]
								,[CHUMON].[受注日]
								,[CHUMON].[ID]
								,[CHUMON_Z].[SOUF_NO]
								,[CHUMON_D].[ITEM_NO]
					]]>.Value _
          )

        ' タブをスペースに置き換えて設定
        reportQuery = queryElement.Value.Trim().Replace(vbTab, " ")

      ' Shipping plan list: keeps only detail lines whose ITEM_SYUKKA is 0 and sorts by the
      ' order's 出荷予定日 where the order list uses the order date.
      Case rptKbn.ShippingPlanList
				' タイトル設定
				lblTitle.Text = "出荷予定一覧表"
				Me.Document.Name = lblTitle.Text
				lblDateTitle.Text = "出荷予定日"
				' From here on the date box binds to WK_PRINT.DATE, under a caption that changes
				' per kind.
				txtDate.DataField = "DATE"

				' クエリ生成
				queryElement = New System.Xml.Linq.XElement(sql)
				' The column list is the same in all five cases; only the WHERE clause and the
				' second sort key differ, so a field added for the report's controls has to be
				' added to every case. CHUMON_D is matched on both ID and ITEM_DESTNO = SOUF_NO,
				' giving one row per order, destination and line. Because this WHERE tests a
				' CHUMON_D column, orders with no destination or line rows drop out, their null
				' ITEM_SYUKKA failing the comparison; the order and received lists, whose filters
				' don't touch CHUMON_D, keep them.
				queryElement.Add(
					<![CDATA[
						SELECT
							[CHUMON].[氏名]
							,[CHUMON].[顧客番号]
							,[CHUMON].[会社名]
							,[CHUMON].[所属]
							,[CHUMON].[郵便番号]
							,[CHUMON].[住所]
							,[CHUMON].[電話番号]
							,[CHUMON].[メールアドレス]
							,[CHUMON].[受注日]
							,[CHUMON].[出荷日]
							,[CHUMON].[入金日]
							,[CHUMON].[入金額]
							,[CHUMON].[支払方法]
							,[CHUMON].[送料]
							,[CHUMON].[決済手数料]
							,[CHUMON].[消費税]
							,[CHUMON].[ポイント利用] * -1 AS USEPOINT
							,[CHUMON].[クーポン利用] * -1 AS USECOUPON
							,[CHUMON].[請求額]
							,[CHUMON].[意見]
							,[CHUMON].[メモ]
							,[CHUMON].[商品代金]
							,[CHUMON].[ショップID]
							,[CHUMON].[ショップ名]
							,[CHUMON].[送料] + [CHUMON].[決済手数料] - [CHUMON].[ポイント利用] - [CHUMON].[クーポン利用] AS SHIPPINGSUM
							,[WK_PRINT].[CLIENT_NAME]
							,[WK_PRINT].[ID]
							,[WK_PRINT].[COMPANY]
							,[WK_PRINT].[SIMEI]
							,[WK_PRINT].[ORD_DATE]
							,[WK_PRINT].[DATE]
							,[WK_PRINT].[BIKO1]
							,[WK_PRINT].[BIKO2]
							,[WK_PRINT].[BIKO3]
							,[WK_PRINT].[ITEM_ID1]
							,[WK_PRINT].[SEK_GAKU]
							,[WK_PRINT].[EMAIL]
							,[WK_PRINT].[TEL]
							,[WK_PRINT].[YUBIN]
							,[WK_PRINT].[TAX]
							,[WK_PRINT].[INSHI]
							,[CHUMON_Z].[SOUF_NO]
							,[CHUMON_Z].[SOUF_COMPANY]
							,[CHUMON_Z].[SOUF_DIVISION]
							,[CHUMON_Z].[SOUF_SIMEI]
							,[CHUMON_Z].[SOUF_YUBIN]
							,[CHUMON_Z].[SOUF_JUSYO]
							,[CHUMON_Z].[SOUF_TEL]
							,[CHUMON_Z].[SOUF_NOSHI]
							,[CHUMON_Z].[SOUF_NOSHITEXT]
							,[CHUMON_Z].[SOUF_HDELIDATE]
							,[CHUMON_Z].[SOUF_HDELITIME]
							,[CHUMON_Z].[SOUF_DELIDATE]
							,[CHUMON_Z].[SOUF_DELITIME]
							,[CHUMON_D].[ITEM_NO]
							,[CHUMON_D].[ITEM_ID]
							,[CHUMON_D].[ITEM_MEI]
							,[CHUMON_D].[ITEM_TANKA]
							,[CHUMON_D].[ITEM_QTY]
							,[CHUMON_D].[ITEM_GENKA]
							,[CHUMON_D].[ITEM_PRICE]
							,[CHUMON_D].[ITEM_COLOR]
							,[CHUMON_D].[ITEM_SIZE]
							,[CHUMON_D].[ITEM_TAX]
							,[CHUMON_D].[ITEM_SYUDATE]
							FROM [CHUMON]
								INNER JOIN [WK_PRINT]
									ON [WK_PRINT].[ID] = [CHUMON].[ID]
									AND [WK_PRINT].[CLIENT_NAME] = ']]>.Value _
					, _db.Escape(Common.GetComputerName()) _
					, "'" _
					,
					<![CDATA[
								LEFT OUTER JOIN [CHUMON_Z]
									ON [CHUMON_Z].[ID] = [CHUMON].[ID]
								LEFT OUTER JOIN [CHUMON_D]
									ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]
									AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]
							WHERE CHUMON_D.[ITEM_SYUKKA] = 0
							ORDER BY
								[CHUMON].[ショップID]
								,[CHUMON].[出荷予定日]
								,[CHUMON].[ID]
								,[CHUMON_Z].[SOUF_NO]
								,[CHUMON_D].[ITEM_NO]
					]]>.Value _
					)

				' タブをスペースに置き換えて設定
				reportQuery = queryElement.Value.Trim().Replace(vbTab, " ")
			' Shipped list: lines with ITEM_SYUKKA 1, sorted within each shop by the line's
			' ITEM_SYUDATE before the order ID, so lines of one order sit together only when they
			' share that date.
			Case rptKbn.ShippingList
				' タイトル設定
				lblTitle.Text = "出荷一覧表"
				Me.Document.Name = lblTitle.Text
				lblDateTitle.Text = "出荷日付"
				txtDate.DataField = "DATE"

				' クエリ生成
				queryElement = New System.Xml.Linq.XElement(sql)
				' USEPOINT and USECOUPON carry the point and coupon amounts with the sign flipped,
				' while SHIPPINGSUM subtracts the unflipped amounts. With 送料 800, 決済手数料 300,
				' ポイント利用 100 and クーポン利用 200, SHIPPINGSUM is 800 + 300 - 100 - 200 = 800 and
				' USEPOINT is -100. A null in any of the four makes SHIPPINGSUM null.
				queryElement.Add(
					<![CDATA[
						SELECT
							[CHUMON].[氏名]
							,[CHUMON].[顧客番号]
							,[CHUMON].[会社名]
							,[CHUMON].[所属]
							,[CHUMON].[郵便番号]
							,[CHUMON].[住所]
							,[CHUMON].[電話番号]
							,[CHUMON].[メールアドレス]
							,[CHUMON].[受注日]
							,[CHUMON].[出荷日]
							,[CHUMON].[入金日]
							,[CHUMON].[入金額]
							,[CHUMON].[支払方法]
							,[CHUMON].[送料]
							,[CHUMON].[決済手数料]
							,[CHUMON].[消費税]
							,[CHUMON].[ポイント利用] * -1 AS USEPOINT
							,[CHUMON].[クーポン利用] * -1 AS USECOUPON
							,[CHUMON].[請求額]
							,[CHUMON].[意見]
							,[CHUMON].[メモ]
							,[CHUMON].[商品代金]
							,[CHUMON].[ショップID]
							,[CHUMON].[ショップ名]
							,[CHUMON].[送料] + [CHUMON].[決済手数料] - [CHUMON].[ポイント利用] - [CHUMON].[クーポン利用] AS SHIPPINGSUM
							,[WK_PRINT].[CLIENT_NAME]
							,[WK_PRINT].[ID]
							,[WK_PRINT].[COMPANY]
							,[WK_PRINT].[SIMEI]
							,[WK_PRINT].[ORD_DATE]
							,[WK_PRINT].[DATE]
							,[WK_PRINT].[BIKO1]
							,[WK_PRINT].[BIKO2]
							,[WK_PRINT].[BIKO3]
							,[WK_PRINT].[ITEM_ID1]
							,[WK_PRINT].[SEK_GAKU]
							,[WK_PRINT].[EMAIL]
							,[WK_PRINT].[TEL]
							,[WK_PRINT].[YUBIN]
							,[WK_PRINT].[TAX]
							,[WK_PRINT].[INSHI]
							,[CHUMON_Z].[SOUF_NO]
							,[CHUMON_Z].[SOUF_COMPANY]
							,[CHUMON_Z].[SOUF_DIVISION]
							,[CHUMON_Z].[SOUF_SIMEI]
							,[CHUMON_Z].[SOUF_YUBIN]
							,[CHUMON_Z].[SOUF_JUSYO]
							,[CHUMON_Z].[SOUF_TEL]
							,[CHUMON_Z].[SOUF_NOSHI]
							,[CHUMON_Z].[SOUF_NOSHITEXT]
							,[CHUMON_Z].[SOUF_HDELIDATE]
							,[CHUMON_Z].[SOUF_HDELITIME]
							,[CHUMON_Z].[SOUF_DELIDATE]
							,[CHUMON_Z].[SOUF_DELITIME]
							,[CHUMON_D].[ITEM_NO]
							,[CHUMON_D].[ITEM_ID]
							,[CHUMON_D].[ITEM_MEI]
							,[CHUMON_D].[ITEM_TANKA]
							,[CHUMON_D].[ITEM_QTY]
							,[CHUMON_D].[ITEM_GENKA]
							,[CHUMON_D].[ITEM_PRICE]
							,[CHUMON_D].[ITEM_COLOR]
							,[CHUMON_D].[ITEM_SIZE]
							,[CHUMON_D].[ITEM_TAX]
							,[CHUMON_D].[ITEM_SYUDATE]
							FROM [CHUMON]
								INNER JOIN [WK_PRINT]
									ON [WK_PRINT].[ID] = [CHUMON].[ID]
									AND [WK_PRINT].[CLIENT_NAME] = ']]>.Value _
					, _db.Escape(Common.GetComputerName()) _
					, "'", _
					<![CDATA[
								LEFT OUTER JOIN [CHUMON_Z]
									ON [CHUMON_Z].[ID] = [CHUMON].[ID]
								LEFT OUTER JOIN [CHUMON_D]
									ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]
									AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]
							WHERE CHUMON_D.[ITEM_SYUKKA] = 1
							ORDER BY
								[CHUMON].[ショップID]
								,CHUMON_D.[ITEM_SYUDATE]
								,[CHUMON].[ID]
								,[CHUMON_Z].[SOUF_NO]
								,[CHUMON_D].[ITEM_NO]
					]]>.Value _
					)

				' タブをスペースに置き換えて設定
				reportQuery = queryElement.Value.Trim().Replace(vbTab, " ")
			' Unpaid list: shipped lines of orders whose 入金日 is null or blank and whose 請求額 is
			' above zero, so an order billed 0 or less never appears; the sort matches the shipped
			' list.
			Case rptKbn.UnpaidList
				' タイトル設定
				lblTitle.Text = "未入金一覧表"
				Me.Document.Name = lblTitle.Text
				lblDateTitle.Text = "出荷日付"
				' Same caption as the shipped list, and the box again binds to WK_PRINT.DATE.
				txtDate.DataField = "DATE"

				' クエリ生成
				queryElement = New System.Xml.Linq.XElement(sql)
				' After assembly, Trim strips the whitespace around the literal text and each tab
				' becomes one space, so the literals' indentation never reaches the SQL as tabs;
				' line breaks are kept.
				queryElement.Add(
					<![CDATA[
						SELECT
							[CHUMON].[氏名]
							,[CHUMON].[顧客番号]
							,[CHUMON].[会社名]
							,[CHUMON].[所属]
							,[CHUMON].[郵便番号]
							,[CHUMON].[住所]
							,[CHUMON].[電話番号]
							,[CHUMON].[メールアドレス]
							,[CHUMON].[受注日]
							,[CHUMON].[出荷日]
							,[CHUMON].[入金日]
							,[CHUMON].[入金額]
							,[CHUMON].[支払方法]
							,[CHUMON].[送料]
							,[CHUMON].[決済手数料]
							,[CHUMON].[消費税]
							,[CHUMON].[ポイント利用] * -1 AS USEPOINT
							,[CHUMON].[クーポン利用] * -1 AS USECOUPON
							,[CHUMON].[請求額]
							,[CHUMON].[意見]
							,[CHUMON].[メモ]
							,[CHUMON].[商品代金]
							,[CHUMON].[ショップID]
							,[CHUMON].[ショップ名]
							,[CHUMON].[送料] + [CHUMON].[決済手数料] - [CHUMON].[ポイント利用] - [CHUMON].[クーポン利用] AS SHIPPINGSUM
							,[WK_PRINT].[CLIENT_NAME]
							,[WK_PRINT].[ID]
							,[WK_PRINT].[COMPANY]
							,[WK_PRINT].[SIMEI]
							,[WK_PRINT].[ORD_DATE]
							,[WK_PRINT].[DATE]
							,[WK_PRINT].[BIKO1]
							,[WK_PRINT].[BIKO2]
							,[WK_PRINT].[BIKO3]
							,[WK_PRINT].[ITEM_ID1]
							,[WK_PRINT].[SEK_GAKU]
							,[WK_PRINT].[EMAIL]
							,[WK_PRINT].[TEL]
							,[WK_PRINT].[YUBIN]
							,[WK_PRINT].[TAX]
							,[WK_PRINT].[INSHI]
							,[CHUMON_Z].[SOUF_NO]
							,[CHUMON_Z].[SOUF_COMPANY]
							,[CHUMON_Z].[SOUF_DIVISION]
							,[CHUMON_Z].[SOUF_SIMEI]
							,[CHUMON_Z].[SOUF_YUBIN]
							,[CHUMON_Z].[SOUF_JUSYO]
							,[CHUMON_Z].[SOUF_TEL]
							,[CHUMON_Z].[SOUF_NOSHI]
							,[CHUMON_Z].[SOUF_NOSHITEXT]
							,[CHUMON_Z].[SOUF_HDELIDATE]
							,[CHUMON_Z].[SOUF_HDELITIME]
							,[CHUMON_Z].[SOUF_DELIDATE]
							,[CHUMON_Z].[SOUF_DELITIME]
							,[CHUMON_D].[ITEM_NO]
							,[CHUMON_D].[ITEM_ID]
							,[CHUMON_D].[ITEM_MEI]
							,[CHUMON_D].[ITEM_TANKA]
							,[CHUMON_D].[ITEM_QTY]
							,[CHUMON_D].[ITEM_GENKA]
							,[CHUMON_D].[ITEM_PRICE]
							,[CHUMON_D].[ITEM_COLOR]
							,[CHUMON_D].[ITEM_SIZE]
							,[CHUMON_D].[ITEM_TAX]
							,[CHUMON_D].[ITEM_SYUDATE]
							FROM [CHUMON]
								INNER JOIN [WK_PRINT]
									ON [WK_PRINT].[ID] = [CHUMON].[ID]
									AND [WK_PRINT].[CLIENT_NAME] = ']]>.Value _
					, _db.Escape(Common.GetComputerName()) _
					, "'", _
					<![CDATA[
								LEFT OUTER JOIN [CHUMON_Z]
									ON [CHUMON_Z].[ID] = [CHUMON].[ID]
								LEFT OUTER JOIN [CHUMON_D]
									ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]
									AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]
							WHERE CHUMON_D.[ITEM_SYUKKA] = 1
							AND ([CHUMON].[入金日] IS NULL OR [CHUMON].[入金日] = '')
							AND [CHUMON].[請求額] > 0
							ORDER BY
								[CHUMON].[ショップID]
								,CHUMON_D.[ITEM_SYUDATE]
								,[CHUMON].[ID]
								,[CHUMON_Z].[SOUF_NO]
								,[CHUMON_D].[ITEM_NO]
					]]>.Value _
					)

				' タブをスペースに置き換えて設定
				reportQuery = queryElement.Value.Trim().Replace(vbTab, " ")
			' Received list: every order whose 入金額 is non-zero, negative amounts included, sorted
			' by 入金日. Since the filter doesn't touch CHUMON_D, orders without destination or line
			' rows still print.
			Case rptKbn.ReceiveList
				' タイトル設定
				lblTitle.Text = "入金一覧表"
				Me.Document.Name = lblTitle.Text
				lblDateTitle.Text = "入金日付"
				txtDate.DataField = "DATE"

				' クエリ生成
				queryElement = New System.Xml.Linq.XElement(sql)
				' The query still joins CHUMON_Z and CHUMON_D, so an order with several
				' destinations or lines still yields several rows.
				queryElement.Add(
					<![CDATA[
						SELECT
							[CHUMON].[氏名]
							,[CHUMON].[顧客番号]
							,[CHUMON].[会社名]
							,[CHUMON].[所属]
							,[CHUMON].[郵便番号]
							,[CHUMON].[住所]
							,[CHUMON].[電話番号]
							,[CHUMON].[メールアドレス]
							,[CHUMON].[受注日]
							,[CHUMON].[出荷日]
							,[CHUMON].[入金日]
							,[CHUMON].[入金額]
							,[CHUMON].[支払方法]
							,[CHUMON].[送料]
							,[CHUMON].[決済手数料]
							,[CHUMON].[消費税]
							,[CHUMON].[ポイント利用] * -1 AS USEPOINT
							,[CHUMON].[クーポン利用] * -1 AS USECOUPON
							,[CHUMON].[請求額]
							,[CHUMON].[意見]
							,[CHUMON].[メモ]
							,[CHUMON].[商品代金]
							,[CHUMON].[ショップID]
							,[CHUMON].[ショップ名]
							,[CHUMON].[送料] + [CHUMON].[決済手数料] - [CHUMON].[ポイント利用] - [CHUMON].[クーポン利用] AS SHIPPINGSUM
							,[WK_PRINT].[CLIENT_NAME]
							,[WK_PRINT].[ID]
							,[WK_PRINT].[COMPANY]
							,[WK_PRINT].[SIMEI]
							,[WK_PRINT].[ORD_DATE]
							,[WK_PRINT].[DATE]
							,[WK_PRINT].[BIKO1]
							,[WK_PRINT].[BIKO2]
							,[WK_PRINT].[BIKO3]
							,[WK_PRINT].[ITEM_ID1]
							,[WK_PRINT].[SEK_GAKU]
							,[WK_PRINT].[EMAIL]
							,[WK_PRINT].[TEL]
							,[WK_PRINT].[YUBIN]
							,[WK_PRINT].[TAX]
							,[WK_PRINT].[INSHI]
							,[CHUMON_Z].[SOUF_NO]
							,[CHUMON_Z].[SOUF_COMPANY]
							,[CHUMON_Z].[SOUF_DIVISION]
							,[CHUMON_Z].[SOUF_SIMEI]
							,[CHUMON_Z].[SOUF_YUBIN]
							,[CHUMON_Z].[SOUF_JUSYO]
							,[CHUMON_Z].[SOUF_TEL]
							,[CHUMON_Z].[SOUF_NOSHI]
							,[CHUMON_Z].[SOUF_NOSHITEXT]
							,[CHUMON_Z].[SOUF_HDELIDATE]
							,[CHUMON_Z].[SOUF_HDELITIME]
							,[CHUMON_Z].[SOUF_DELIDATE]
							,[CHUMON_Z].[SOUF_DELITIME]
							,[CHUMON_D].[ITEM_NO]
							,[CHUMON_D].[ITEM_ID]
							,[CHUMON_D].[ITEM_MEI]
							,[CHUMON_D].[ITEM_TANKA]
							,[CHUMON_D].[ITEM_QTY]
							,[CHUMON_D].[ITEM_GENKA]
							,[CHUMON_D].[ITEM_PRICE]
							,[CHUMON_D].[ITEM_COLOR]
							,[CHUMON_D].[ITEM_SIZE]
							,[CHUMON_D].[ITEM_TAX]
							,[CHUMON_D].[ITEM_SYUDATE]
							FROM [CHUMON]
								INNER JOIN [WK_PRINT]
									ON [WK_PRINT].[ID] = [CHUMON].[ID]
									AND [WK_PRINT].[CLIENT_NAME] = ']]>.Value _
					, _db.Escape(Common.GetComputerName()) _
					, "'",
					<![CDATA[
								LEFT OUTER JOIN [CHUMON_Z]
									ON [CHUMON_Z].[ID] = [CHUMON].[ID]
								LEFT OUTER JOIN [CHUMON_D]
									ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]
									AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]
							WHERE [CHUMON].[入金額] <> 0
							ORDER BY
								[CHUMON].[ショップID]
								,CHUMON.[入金日]
								,[CHUMON].[ID]
								,[CHUMON_Z].[SOUF_NO]
								,[CHUMON_D].[ITEM_NO]
					]]>.Value _
					)

				' タブをスペースに置き換えて設定
				reportQuery = queryElement.Value.Trim().Replace(vbTab, " ")

				' This list prints per order, so the detail band and the destination group header
				' and footer are hidden; the rows still arrive sorted by ID, destination and line.
				Detail.Visible = False
				grhSoufNo.Visible = False
				grfSoufNo.Visible = False

				' Moves Line2 to the bottom edge of txtJusyo and then ends grhID at that position,
				' dropping whatever lay below the address. With txtJusyo at Top 0.5 and Height
				' 0.2, both the line and the header height become 0.7.
				Line2.Top = txtJusyo.Top + txtJusyo.Height
				grhID.Height = Line2.Top
				' Same reflow for grfID: Line3 sits at the bottom of txtItemQtySum and the footer
				' ends there. Hiding the box afterwards leaves its Top and Height as they are.
				Line3.Top = txtItemQtySum.Top + txtItemQtySum.Height
				grfID.Height = Line3.Top
				' The four sum boxes are hidden as well.
				txtItemQtySum.Visible = False
				txtItemPriceSum.Visible = False
				txtShippingSum.Visible = False
				txtTaxSum.Visible = False

				' Hides the shipping, tax, handling, point and coupon total boxes along with
				' TextBox5, TextBox6 and the numbered labels.
				TextBox5.Visible = False
				TextBox6.Visible = False
				txtShippingTotal.Visible = False
				txtTaxTotal.Visible = False
				Label38.Visible = False
				txtShipping2.Visible = False
				Label42.Visible = False
				txtHandlingTotal.Visible = False
				Label43.Visible = False
				txtUsePointTotal.Visible = False
				Label44.Visible = False
				txtUseCouponTotal.Visible = False
				' After this control is hidden, every case falls through to the shared steps: the
				' print date is stamped with the current time in yyyy/MM/dd HH:mm:ss, and _db.Read
				' runs only when reportQuery is non-empty.
				Label45.Visible = False
		End Select
		'印刷日時
		Me.lblPrintDate.Text = Date.Now.ToString("yyyy/MM/dd HH:mm:ss")

		' クエリが取得できている場合のみ実行
		If Not String.IsNullOrEmpty(reportQuery) Then
			' データセットの生成
			Me.DataSource = _db.Read(reportQuery)
		End If
	End Sub
#End Region

End Class
