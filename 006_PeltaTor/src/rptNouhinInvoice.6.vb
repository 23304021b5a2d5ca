' Builds the data behind a delivery-note layout and adjusts that layout to the paper type.
' MakeWorkTable clears this computer's rows in WK_NOUHIN and rebuilds them from the orders already
' listed in WK_PRINT under the same computer name, so WK_PRINT must be filled before it runs. It
' writes one row per printed page, with up to five item slots, plus per-note and per-order page
' counters. S_Visible shows or hides detail controls by dbRep.Paper_type. The remaining helpers
' split company and division text by Shift-JIS byte width, turn null values into 0 or an empty
' string, and break place names at spaces for external callers.
Imports Tortevex.Tsuhan.Data
Imports [IF] = Tortevex.Tsuhan.Common.Common
Imports Tortevex.Tsuhan.Common

Partial Public Class rptNouhinInvoice
    Inherits GrapeCity.ActiveReports.SectionReport


#Region "独自メソッド"
    ''' <summary>
    ''' 条件によって表示の制御を行う(同じレイアウトを利用している為)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub S_Visible()
        '各帳票
        '   △を表示 → 説明文・見出し以外
        '   レターを表示 → 説明文
        Dim bVisible As Boolean

        '!注意!: 納品書と請求書の控の制御は違うので注意
        Select Case dbRep.Paper_type
            ' Paper type 0 leaves every control exactly as designed: Exit Sub returns before the
            ' loop, so the True set here is never applied.
            Case 0  '納品書一体(一体)
                bVisible = True
                Exit Sub

            ' Type 1, and any other value not listed, reaches the loop with bVisible still False
            ' (a VB Boolean starts as False), so the selected controls are hidden.
            Case 1  '納品書単体(納品書)
                bVisible = False
        End Select

        ' Only the Detail section is walked; controls in other sections keep their designed
        ' visibility.
        Dim ctrl As GrapeCity.ActiveReports.SectionReportModel.ARControl
        For Each ctrl In Detail.Controls
            ' TypeName returns the runtime class name, which is lower-cased so that Label, Line
            ' and Shape match here. Other control kinds, such as text boxes, are never touched.
            Select Case LCase(TypeName(ctrl))
                Case "label"
                    ' Labels whose names begin with "lbl", in any letter case, are skipped. Only
                    ' the remaining labels follow bVisible.
                    If LCase(Left(ctrl.Name, 3)) <> "lbl" Then
                        ctrl.Visible = bVisible
                    End If
                Case "line", "shape"
                    ctrl.Visible = bVisible
            End Select
        Next

        ctrl = Nothing
    End Sub

    ''' <summary>
    ''' Turns the flat query result into one WK_NOUHIN row per page. The first row of an order, of a
    ''' destination, or of an overflow page is inserted with its header and item slot 1. Each
    ''' following item is written by UPDATE into slot 2 to 5 of that row. After each insert, the
    ''' page totals on earlier rows of the same note or order are raised.
    ''' </summary>
    Private Sub MakeWorkTable()
        Dim sql As New System.Text.StringBuilder
        ' idOld and soufNoOld hold the previous row's order ID and destination number; a page
        ' break is detected only by comparing against them.
        Dim idOld As Integer
        Dim soufNoOld As Integer
        Dim page As Integer
        ' The slot (1 to 5) the current item fills on the current page.
        Dim no As Integer
        Dim chgId As Boolean
        Dim dr As DataRow
        Dim zeiBase As Date?
        ' Running page count across every destination of one order. It becomes SEIPAGENO, and its
        ' final value becomes MAXSEIPAGENO.
        Dim intNouhinMaxPage As Integer 'この注文の納品書の総ページ数

        sql.Length = 0
        sql = sql.Append("DELETE FROM [WK_NOUHIN]")
        ' Only rows stored under this computer's name are deleted. This keeps a rerun from adding
        ' duplicate pages without touching rows kept under other computer names.
        sql = sql.AppendFormat(" WHERE [CLIENT_NAME] = '{0}'", _db.Escape([IF].GetComputerName))
        _db.Execute(sql.ToString)


        'SQLを組み立てる
        sql.Length = 0
        sql = sql.Append("SELECT")                                       '納品書内容を取得
        sql = sql.Append(" [CHUMON].[ID]")
        sql = sql.Append(",[氏名]")
        sql = sql.Append(",[会社名]")
        sql = sql.Append(",[所属]")
        sql = sql.Append(",[顧客番号]")
        sql = sql.Append(",[住所]")
        sql = sql.Append(",[出荷日]")
        sql = sql.Append(",[電話番号]")
        sql = sql.Append(",[請求日]")
        sql = sql.Append(",[メールアドレス]")
        sql = sql.Append(",[郵便番号]")
        sql = sql.Append(",[ショップID]")
        sql = sql.Append(",[ショップ名]")
        sql = sql.Append(",[ショップ郵便番号]")
        sql = sql.Append(",[ショップ住所]")
        sql = sql.Append(",[ショップ電話番号]")
        sql = sql.Append(",[CHUMON_D].[ITEM_ID] AS [商品ID]")
        sql = sql.Append(",[CHUMON_D].[ITEM_MEI] AS [商品名]")
        sql = sql.Append(",[CHUMON_D].[ITEM_QTY] AS [注文数量]")
        sql = sql.Append(",[ITEM].[TANI] AS [単位]")
        sql = sql.Append(",[CHUMON_D].[ITEM_PRICE] AS [小計]")
        sql = sql.Append(",[CHUMON_D].[ITEM_TAX] AS [消費税区分]")
        sql = sql.Append(",[CHUMON_D].[ITEM_COLOR] AS [商品カラー]")
        sql = sql.Append(",[CHUMON_D].[ITEM_SIZE] AS [商品サイズ]")
        sql = sql.Append(",[支払方法]")
        sql = sql.Append(",[商品代金]")
        sql = sql.Append(",[送料]")
        sql = sql.Append(",[決済手数料]")
        sql = sql.Append(",[消費税]")
        sql = sql.Append(",[請求額]")
        sql = sql.Append(",[ポイント利用]")
        sql = sql.Append(",[クーポン利用]")
        sql = sql.Append(",[CHUMON_Z].[SOUF_NO]")
        sql = sql.Append(",[SOUF_COMPANY] AS [贈答先会社名]")
        sql = sql.Append(",[SOUF_DIVISION] AS [贈答先所属]")
        sql = sql.Append(",[SOUF_SIMEI] AS [贈答先氏名]")
        sql = sql.Append(",[SOUF_YUBIN] AS [贈答先郵便番号]")
        sql = sql.Append(",[SOUF_JUSYO] AS [贈答先住所]")
        sql = sql.Append(",[SOUF_TEL] AS [贈答先電話番号]")
        sql = sql.Append(",[請求先会社名]")
        sql = sql.Append(",[請求先所属]")
        sql = sql.Append(",[請求先氏名]")
        sql = sql.Append(",[請求先郵便番号]")
        sql = sql.Append(",[請求先住所]")
        sql = sql.Append(",[請求先電話番号]")
        sql = sql.Append(",[SHIPPING_TAXKBN]")
        sql = sql.Append(",[HANDLING_TAXKBN]")
        sql = sql.Append(",[TAX_RATE]")
        sql = sql.Append(",[CHUMON_D].[REDUCEDKBN] AS [軽減区分]")
        sql = sql.Append(",[ZEIRATE1]")
        sql = sql.Append(",[ZEIRATE1KIN]")
        sql = sql.Append(",[ZEIRATE1ZEI]")
        sql = sql.Append(",[ZEIRATE2]")
        sql = sql.Append(",[ZEIRATE2KIN]")
        sql = sql.Append(",[ZEIRATE2ZEI]")
        sql = sql.Append(",[ZEIRATE3]")
        sql = sql.Append(",[ZEIRATE3KIN]")
        sql = sql.Append(",[ZEIRATE3ZEI]")
        sql = sql.Append(",[受注日]")
        sql = sql.Append(",[出荷予定日]")
        sql = sql.Append(",[請求日]")
        sql = sql.Append(",[電子決済受付No]")
        '請求書を一度ずつしか刷らないので
        '一時テーブルWK_PRINTから取り出し印刷する
        sql = sql.Append(" FROM [WK_PRINT]")
        sql = sql.Append(" INNER JOIN [CHUMON]")
        sql = sql.Append(" ON [CHUMON].[ID] = [WK_PRINT].[ID]")
        sql = sql.Append(" INNER JOIN [CHUMON_Z]")
        sql = sql.Append(" ON [CHUMON_Z].[ID] = [CHUMON].[ID]")
        sql = sql.Append(" INNER JOIN [CHUMON_D]")
        sql = sql.Append(" ON [CHUMON_D].[ID] = [CHUMON_Z].[ID]")
        ' Detail lines are matched to a destination through ITEM_DESTNO = SOUF_NO, so each item is
        ' listed only under the destination it ships to.
        sql = sql.Append(" AND [CHUMON_D].[ITEM_DESTNO] = [CHUMON_Z].[SOUF_NO]")
        ' These are outer joins, so a missing shop, item or CHUMON_T row yields DBNull.
        ' DBNull.ToString gives an empty string, which the StringLib calls below then convert.
        sql = sql.Append(" LEFT OUTER JOIN [SHOP]")
        sql = sql.Append(" ON [SHOP].[SHOP_ID] = [CHUMON].[ショップID]")
        sql = sql.Append(" LEFT OUTER JOIN [ITEM]")
        sql = sql.Append(" ON [ITEM].[SHOP_ID] = [CHUMON].[ショップID]")
        sql = sql.Append(" AND [ITEM].[ITEM_ID] = [CHUMON_D].[ITEM_ID]")
        sql = sql.Append(" LEFT OUTER JOIN [CHUMON_T]")
        sql = sql.Append(" ON [CHUMON_T].[ID] = [CHUMON].[ID]")
        ' Restricts the read to the orders queued in WK_PRINT by this computer, matching the rows
        ' deleted above.
        sql = sql.AppendFormat(" WHERE [WK_PRINT].[CLIENT_NAME] = '{0}'", _db.Escape([IF].GetComputerName))
        '納品書はすべて
        sql = sql.Append(" ORDER BY")
        ' This order is required by the loop. Breaks are found only by comparing with the previous
        ' row, so rows of one ID and SOUF_NO must be adjacent, and ITEM_NO order decides which
        ' slot each item gets.
        sql = sql.Append(" [WK_PRINT].[ID]")
        sql = sql.Append(",[CHUMON_Z].[SOUF_NO]")
        sql = sql.Append(",[CHUMON_D].[ITEM_NO]")
        Using dt As DataTable = _db.Read(sql.ToString)

            idOld = 0
            soufNoOld = 0
            page = 0
            no = 0
            chgId = False
            intNouhinMaxPage = 0
            zeiBase = Nothing

            '見出し部などが入力されていないレコードを作成する
            For Each dr In dt.Rows
                ' no is incremented first, so it is the slot this row would take on the current
                ' page. Every break branch resets it to 1.
                no += 1
                chgId = False

                ' Both counters start at 0, so a first row with a nonzero ID takes this branch. A
                ' new order restarts both the page number and the order-wide page count.
                If idOld <> StringLib.EmptyToZeroI(dr("ID").ToString) Then
                    'ID改行 
                    page = 1
                    ' chgId marks that this row opens a new WK_NOUHIN row (INSERT rather than
                    ' UPDATE) and triggers the total-page updates after it.
                    chgId = True
                    no = 1      '1ページ目始まり
                    intNouhinMaxPage = 1
                ElseIf soufNoOld <> StringLib.EmptyToZeroI(dr("SOUF_NO").ToString) Then
                    'ID改行 
                    page = 1                '納品書ページ
                    ' A new destination within the same order starts its own note at page 1, but
                    ' the order-wide count keeps rising.
                    chgId = True
                    no = 1      '1ページ目始まり
                    intNouhinMaxPage += 1
                ElseIf no > 5 Then
                    'ページ改行 
                    page += 1
                    ' A sixth item overflows the five slots. For example, a destination with 7
                    ' items fills slots 1 to 5 on page 1, item 6 opens page 2 in slot 1, and item
                    ' 7 goes to slot 2 of page 2.
                    chgId = True
                    no = 1      '1ページ目始まり
                    intNouhinMaxPage += 1
                End If

                If chgId = True Then
                    'レート基準になる日を求める
                    zeiBase = CommonClass.GetTaxKijyunDate(StringLib.NullToEmpty(dr.Item("受注日").ToString), StringLib.NullToEmpty(dr.Item("出荷予定日").ToString), StringLib.NullToEmpty(dr.Item("出荷日").ToString), StringLib.NullToEmpty(dr.Item("請求日").ToString))

                    'レコードを作成する
                    sql.Length = 0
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
                    ' The insert carries only item slot 1. Slots 2 to 5 are filled later by the
                    ' UPDATE branch while no climbs.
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
                    sql.AppendFormat("'{0}'", _db.Escape([IF].GetComputerName))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ID").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
                    ' PAGENO is the page within this destination's note. Together with
                    ' CLIENT_NAME, ID and SOUF_NO it identifies the row that later UPDATEs target.
                    sql.AppendFormat(",{0}", page)
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("氏名").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("会社名").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("所属").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("顧客番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("住所").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("出荷日").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("電話番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求日").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("メールアドレス").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("郵便番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("ショップID").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("ショップ名").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("ショップ郵便番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("ショップ住所").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("ショップ電話番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("商品ID").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("商品名").ToString)))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("注文数量").ToString))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("単位").ToString)))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("小計").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("消費税区分").ToString))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("商品カラー").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("商品サイズ").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("支払方法").ToString)))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("商品代金").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("送料").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("決済手数料").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("消費税").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("請求額").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("ポイント利用").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("クーポン利用").ToString))
                    ' The gift-destination columns are filled only when the destination differs
                    ' from the orderer. When the two match, all six columns are stored as NULL.
                    If IsZoutou(dr) = True Then
                        '贈答
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先会社名").ToString)))
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先所属").ToString)))
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先氏名").ToString)))
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先郵便番号").ToString)))
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先住所").ToString)))
                        sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("贈答先電話番号").ToString)))
                    Else
                        '贈答とは違う
                        sql.Append(",NULL")
                        sql.Append(",NULL")
                        sql.Append(",NULL")
                        sql.Append(",NULL")
                        sql.Append(",NULL")
                        sql.Append(",NULL")
                    End If
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先会社名").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先所属").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先氏名").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先郵便番号").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先住所").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("請求先電話番号").ToString)))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("SHIPPING_TAXKBN").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("HANDLING_TAXKBN").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("TAX_RATE").ToString))
                    ' MAXPAGENO starts as the current page number. When a later page is inserted,
                    ' the update after the insert raises it on every page of the note.
                    sql.AppendFormat(",{0}", page)
                    ' SEIPAGENO is this page's position across all destinations of the order. For
                    ' example, with destination 1 on two pages and destination 2 on one page, the
                    ' values are 1, 2 and 3.
                    sql.AppendFormat(",{0}", intNouhinMaxPage)
                    ' MAXSEIPAGENO starts as the running count and is raised on all rows of the
                    ' order each time the count grows past 1.
                    sql.AppendFormat(",{0}", intNouhinMaxPage)
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("軽減区分").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("ZEIRATE1").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE1KIN").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE1ZEI").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("ZEIRATE2").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE2KIN").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE2ZEI").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroD(dr("ZEIRATE3").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE3KIN").ToString))
                    sql.AppendFormat(",{0}", StringLib.EmptyToZeroI(dr("ZEIRATE3ZEI").ToString))

                    ' The date is written as yyyy/MM/dd text. When no reference date can be
                    ' derived, NULL is stored.
                    If zeiBase.HasValue Then
                        sql.AppendFormat(",'{0}'", zeiBase.Value.ToString("yyyy/MM/dd"))
                    Else
                        sql.Append(",NULL")
                    End If

                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("受注日").ToString)))
                    sql.AppendFormat(",'{0}'", _db.Escape(StringLib.NullToEmpty(dr("電子決済受付No").ToString)))
                    sql.Append(")")
                Else
                    ' Fills slot no on the current page's row. The column names are built from no,
                    ' so the no > 5 break above is what keeps them within the five slots.
                    sql.Length = 0
                    sql.Append("UPDATE [WK_NOUHIN] SET")
                    sql.AppendFormat(" [商品ID{0}] = '{1}'", no, _db.Escape(StringLib.NullToEmpty(dr("商品ID").ToString)))
                    sql.AppendFormat(",[商品名{0}] = '{1}'", no, _db.Escape(StringLib.NullToEmpty(dr("商品名").ToString)))
                    sql.AppendFormat(",[注文数量{0}] = {1}", no, StringLib.EmptyToZeroD(dr("注文数量").ToString))
                    sql.AppendFormat(",[単位{0}] = '{1}'", no, _db.Escape(StringLib.NullToEmpty(dr("単位").ToString)))
                    sql.AppendFormat(",[小計{0}] = {1}", no, StringLib.EmptyToZeroD(dr("小計").ToString))
                    sql.AppendFormat(",[消費税区分{0}] = {1}", no, StringLib.EmptyToZeroI(dr("消費税区分").ToString))
                    sql.AppendFormat(",[商品カラー{0}] = '{1}'", no, _db.Escape(StringLib.NullToEmpty(dr("商品カラー").ToString)))
                    sql.AppendFormat(",[商品サイズ{0}] = '{1}'", no, _db.Escape(StringLib.NullToEmpty(dr("商品サイズ").ToString)))

                    sql.AppendFormat(",[軽減区分{0}] = {1}", no, StringLib.EmptyToZeroI(dr("軽減区分").ToString))


                    sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape([IF].GetComputerName))
                    sql.AppendFormat(" AND ID = {0}", StringLib.EmptyToZeroI(dr("ID").ToString))
                    sql.AppendFormat(" AND SOUF_NO = {0}", StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
                    ' PAGENO in the filter keeps earlier pages of the same note from being
                    ' overwritten.
                    sql.AppendFormat(" AND PAGENO = {0}", page)
                End If

                ' Runs either the INSERT or the UPDATE built above. The page-total updates below
                ' depend on this row already existing.
                _db.Execute(sql.ToString)

                If chgId = True Then
                    ' Every page of this ID and SOUF_NO gets the new final page number. For
                    ' example, with 7 items, page 1 first stores MAXPAGENO 1 and is raised to 2
                    ' when page 2 is inserted.
                    If page > 1 Then
                        '最終ページ
                        sql.Length = 0
                        sql.Append("UPDATE [WK_NOUHIN] SET")
                        sql.AppendFormat(" [MAXPAGENO] = {0}", page)
                        sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape([IF].GetComputerName))
                        sql.AppendFormat(" AND ID = {0}", StringLib.EmptyToZeroI(dr("ID").ToString))
                        sql.AppendFormat(" AND SOUF_NO = {0}", StringLib.EmptyToZeroI(dr("SOUF_NO").ToString))
                        _db.Execute(sql.ToString)
                    End If

                    ' This update filters only by ID, so every page of every destination of the
                    ' order gets the order-wide total. In the example at SEIPAGENO, all three rows
                    ' end with MAXSEIPAGENO 3.
                    If chgId = True AndAlso intNouhinMaxPage > 1 Then
                        '納品書の最終ページ
                        sql.Length = 0
                        sql.Append("UPDATE [WK_NOUHIN] SET")
                        sql.AppendFormat(" [MAXSEIPAGENO] = {0}", intNouhinMaxPage)
                        sql.AppendFormat(" WHERE CLIENT_NAME = '{0}'", _db.Escape([IF].GetComputerName))
                        sql.AppendFormat(" AND ID = {0}", StringLib.EmptyToZeroI(dr("ID").ToString))
                        _db.Execute(sql.ToString)
                    End If


                End If
                ' The keys are remembered after the row is handled, for the break checks on the
                ' next row.
                idOld = StringLib.EmptyToZeroI(dr("ID").ToString)
                soufNoOld = StringLib.EmptyToZeroI(dr("SOUF_NO").ToString)
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Returns False only when all six gift-destination fields match the orderer's fields after
    ''' StringLib.MakeCompareString and CompareText. Any single difference, including one side being
    ''' empty, returns True.
    ''' </summary>
    Private Function IsZoutou(ByRef dr As DataRow) As Boolean

        Dim chk As Boolean

        chk = True

        ' AndAlso stops at the first field pair that differs, so chk then stays True.
        If StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先会社名").ToString), StringLib.MakeCompareString(dr("会社名").ToString)) = 0 AndAlso
           StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先所属").ToString), StringLib.MakeCompareString(dr("所属").ToString)) = 0 AndAlso
           StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先氏名").ToString), StringLib.MakeCompareString(dr("氏名").ToString)) = 0 AndAlso
           StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先郵便番号").ToString), StringLib.MakeCompareString(dr("郵便番号").ToString)) = 0 AndAlso
           StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先住所").ToString), StringLib.MakeCompareString(dr("住所").ToString)) = 0 AndAlso
           StringLib.CompareText(StringLib.MakeCompareString(dr("贈答先電話番号").ToString), StringLib.MakeCompareString(dr("電話番号").ToString)) = 0 Then

            chk = False
        End If

        Return chk
    End Function

    ''' <summary>
    ''' Works out how many bytes fit in ctrl for the joined text on the current page, then re-splits
    ''' the company and division through Edit_CompanyDivision. The split strings reach the caller
    ''' through the ByRef parameters, and the font-size output is discarded.
    ''' </summary>
    Private Sub S_Edit_Company(ByRef strCompany As String, ByRef strDivision As String, ByRef ctrl As GrapeCity.ActiveReports.SectionReportModel.Label)
        Dim byteSmallFont As Byte
        '制御文字挿入用オブジェクト
        Dim insCrLf As New InsertCrLf()

        Edit_CompanyDivision(strCompany, strDivision, insCrLf.GetMaxByteInCtrl(Me.CurrentPage, ctrl, strCompany & strDivision), byteSmallFont)

    End Sub

    ''' <summary>
    ''' 会社名と所属の編集
    ''' </summary>
    ''' <param name="strCompany">IN:会社名   OUT:会社名 </param>
    ''' <param name="strDivision">IN:所属      OUT:所属</param>
    ''' <param name="intLineLength">IN:１行の表示文字数</param>
    ''' <param name="bytSmallFont">OUT:フォントサイズ</param>
    ''' <remarks></remarks>
    Private Sub Edit_CompanyDivision(ByRef strCompany As String, ByRef strDivision As String, ByVal intLineLength As Integer, ByRef bytSmallFont As Byte)
        '会社名＋所属がLenBで１行の長さより短い時は１行表示
        If sjis.LenB(strCompany) <= intLineLength And sjis.LenB(strDivision) <= intLineLength Then
            ' Each string is checked on its own against the line length. When both fit, neither is
            ' changed.
            bytSmallFont = 0
        Else
            ' bytSmallFont is 0 in both branches.
            bytSmallFont = 0
            ' The joined text is cut into a first line of about intLineLength bytes (the company)
            ' and the rest (the division).
            Dim strCdOrg As String = strCompany & strDivision

            ' The byte at position intLineLength is classified so the cut never lands inside a
            ' double-byte character.
            Select Case sjis.CheckMultiByteChar(strCdOrg, intLineLength)
                Case ShiftJis.CharCode.LeadByte
                    ' If that byte is a lead byte, the cut moves one byte earlier. For example,
                    ' with a line length of 20 and a lead byte at 20, company gets bytes 1 to 19
                    ' and division starts at byte 20, so the character stays whole.
                    strCompany = sjis.LeftB(strCdOrg, intLineLength - 1)
                    strDivision = sjis.MidB(strCdOrg, intLineLength)
                Case ShiftJis.CharCode.TrailByte
                    ' A trail byte ends a character, so the cut at intLineLength is already on a
                    ' boundary. The next part starts one byte later, leaving no byte dropped or
                    ' repeated.
                    strCompany = sjis.LeftB(strCdOrg, intLineLength)
                    strDivision = sjis.MidB(strCdOrg, intLineLength + 1)
                Case Else
                    ' Single-byte characters also allow the cut exactly at intLineLength. The
                    ' second part may still exceed one line, because its length is not checked.
                    strCompany = sjis.LeftB(strCdOrg, intLineLength)
                    strDivision = sjis.MidB(strCdOrg, intLineLength + 1)
            End Select
        End If


    End Sub

    ''' <summary>
    ''' 指定したオブジェクトの中の値が Null なら 0 を返す
    ''' </summary>
    ''' <param name="value">調べるオブジェクト</param>
    ''' <returns>指定したオブジェクトの中の値が Null なら 0 を返す。違えば文字列化</returns>
    ''' <remarks></remarks>
    Private Function NullToZeroI(ByRef value As Object) As Integer
        ' Nothing and DBNull are caught before CStr, because CStr on DBNull throws
        ' InvalidCastException.
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return 0
        End If

        Return StringLib.EmptyToZeroI(CStr(value))
    End Function

    ''' <summary>
    ''' 指定したオブジェクトの中の値が Null なら 0 を返す
    ''' </summary>
    ''' <param name="value">調べるオブジェクト</param>
    ''' <returns>指定したオブジェクトの中の値が Null なら 0 を返す。違えば文字列化</returns>
    ''' <remarks></remarks>
    Private Function NullToZeroD(ByRef value As Object) As Decimal
        ' Same null handling as NullToZeroI, but the conversion keeps the decimal value.
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return 0
        End If

        Return StringLib.EmptyToZeroD(CStr(value))
    End Function

    ''' <summary>
    ''' 指定したオブジェクトの中の値が Null なら空文字を返す
    ''' </summary>
    ''' <param name="value">調べるオブジェクト</param>
    ''' <returns>指定したオブジェクトの中の値が Null なら空文字を返す。違えば文字列化</returns>
    ''' <remarks></remarks>
    Private Function NullToEmpty(ByRef value As Object) As String
        ' Null input returns an empty string directly, so CStr is only applied to real values.
        If value Is Nothing OrElse value Is DBNull.Value Then
            Return String.Empty
        End If

        Return StringLib.NullToEmpty(CStr(value))
    End Function
#End Region

#Region "外部からの呼び出し用関数"
    '地名の表示用
    Public Function SpaceToCrlf(ByVal value As String) As String
        ' Replaces every half-width space with CrLf (start 1, count -1 means all occurrences),
        ' using text comparison. For example, a value with two spaces prints on three lines.
        Return Replace(value, Space(1), vbCrLf, 1, -1, CompareMethod.Text)
    End Function

#End Region

End Class
