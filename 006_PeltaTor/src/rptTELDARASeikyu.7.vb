' Turns the current computer's print list into billing work rows by making two passes over one
' in-memory query result. The query sorts detail lines by billing search phone, billing name,
' order ID and item number. Both passes find a group boundary only by comparing each row with the
' row before it, so this sort order is what defines a group. The first pass sums order-level
' amounts and tax slots per group and stamps them onto the group's rows through extra DataTable
' columns. The second pass reads those stamped values back while packing item lines into ten-slot
' arrays, so it must run after the first.
Option Explicit On
Imports Tortevex.Tsuhan.Common

Partial Public Class rptTELDARASeikyu
    Inherits GrapeCity.ActiveReports.SectionReport

    ''' <summary>
    ''' Rebuilds this computer's rows in WK_SEIKYU_TELDARA from the orders listed in WK_PRINT. The first
    ''' pass totals each billing group and stores the totals on the group's rows. The second pass
    ''' writes one work-table row per ten items, each carrying its group's totals.
    ''' </summary>
    Friend Function MakeWorkTable() As Boolean
        Dim FirstID As Byte
        Dim RowChumon As DataRow
        Dim WkChumon As DataTable

        ' Order IDs counted into the current group during the first pass. At each group boundary
        ' every in-memory row with one of these IDs receives the group's totals, and then the list
        ' is cleared.
        Dim arrID As List(Of Integer)
        Dim SeikyuCount As Integer
        ' Zero-based slot of the current item inside the ten-slot arrays. -1 means no item is
        ' collected yet, so the next increment lands on slot 0.
        Dim ItemCnt As Integer
        ' One-based sequence of work rows within a group, written to the ORD column. It resets to
        ' 1 on a group change and rises by one after each ten-item insert.
        Dim RowCnt As Integer
        Dim ReducedKbnArray() As Integer
        Dim TaxRate As Nullable(Of Date)    '税率区分基準日
        Dim DaikinTotal As Integer
        Dim TesuryoTotalTax As Integer
        ' Holds the order ID of the group's first row, not a row count. It is written to the ID
        ' column of each work row of that group.
        Dim readRowCnt As Integer
        Dim ItemTankaArray() As Integer
        Dim PointUseTotalTax As Integer
        Dim SeikyuTotalTax As Integer
        Dim SoryoTotalTax As Integer
        Dim DaikinTotalTax As Integer
        ' Latest billing and shipping dates of the group, kept as text and compared as strings, so
        ' "latest" means the value that sorts highest as text.
        Dim wkMaxSeikyuDate As String
        Dim wkMaxSyukaDate As String
        ' Order ID last counted in the first pass. Because lines of one order are adjacent,
        ' comparing against it lets only an order's first line add the order-level amounts.
        Dim chkID As Integer
        Dim ItemSuryouArray() As Decimal
        Dim ItemBikoArray() As String
        Dim strSeikyuCompany As String
        Dim strSeikyuDivision As String
        Dim InsertSQL1 As String
        ' Comma-prefixed list of the distinct order IDs in the current group, for example
        ' ",101,102". Mid(strIDList, 2) strips the leading comma when it is written to ID_STRING.
        Dim strIDList As String
        Dim ItemCodeArray() As String
        Dim ItemNameArray() As String
        Dim strSeikyuJusyo As String
        Dim ItemNoshiArray() As String
        Dim strReply As String
        Dim strSeikyuDate As String
        Dim shopid As String
        Dim strShopAdress As String
        Dim strShopName As String
        Dim strShopTel As String
        Dim strShopPost As String
        Dim strPayment As String
        Dim strSeikyuSimei As String
        Dim InsertSQL2 As String
        Dim strShipping As String
        Dim StrSZEIRATE As String
        Dim strSeikyuSearchTel As String
        Dim strSeikyuTel As String
        Dim strSoufTransfer As String
        Dim strSeikyuYubin As String
        ' Three tax-rate slots, each a rate with its taxable amount (Kin) and tax (Zei). A rate
        ' keeps the last nonzero value seen, while Kin and Zei are sums across the group's orders.
        Dim MaxSyusinZeirate1 As Decimal
        Dim MaxSyusinZeirate1Kin As Integer
        Dim MaxSyusinZeirate1Zei As Integer
        Dim MaxSyusinZeirate2 As Decimal
        Dim MaxSyusinZeirate2Kin As Integer
        Dim MaxSyusinZeirate2Zei As Integer
        Dim MaxSyusinZeirate3 As Decimal
        Dim MaxSyusinZeirate3Kin As Integer
        Dim MaxSyusinZeirate3Zei As Integer

        Dim ReducedStdDate As Nullable(Of DateTime)
        Dim nodeSelectSQL As XElement

        ' Each array has ten slots, one per 商品ID1..10 column set, so one work row can hold at most
        ' ten item lines.
        ItemCodeArray = Array.CreateInstance(GetType(String), 10)
        ItemNameArray = Array.CreateInstance(GetType(String), 10)
        ItemSuryouArray = Array.CreateInstance(GetType(Decimal), 10)
        ItemTankaArray = Array.CreateInstance(GetType(Integer), 10)
        ItemBikoArray = Array.CreateInstance(GetType(String), 10)
        ItemNoshiArray = Array.CreateInstance(GetType(String), 10)
        ReducedKbnArray = Array.CreateInstance(GetType(Integer), 10)
        TaxRate = Nothing


        ' Only rows tagged with this computer's name are removed, so rebuilding for one
        ' workstation leaves other workstations' rows in the shared work table alone.
        _db.Execute("DELETE FROM [WK_SEIKYU_TELDARA] WHERE [CLIENT_NAME] = '" + _db.Escape(Common.GetComputerName()) + "'")
        ' Column list for every insert. The value text built later in InsertSQL2 must follow
        ' exactly this order, starting with ID because the client name value is already fixed at
        ' the end of InsertSQL1.
        InsertSQL1 = "INSERT INTO WK_SEIKYU_TELDARA([CLIENT_NAME],[ID],[ORD],[郵便番号],[住所],[会社名],[所属],[氏名],"
        InsertSQL1 = InsertSQL1 + "[商品ID1],[商品名1],[注文数量1],[小計1],[備考1],[のし1],"
        InsertSQL1 = InsertSQL1 + "[商品ID2],[商品名2],[注文数量2],[小計2],[備考2],[のし2],"
        InsertSQL1 = InsertSQL1 + "[商品ID3],[商品名3],[注文数量3],[小計3],[備考3],[のし3],"
        InsertSQL1 = InsertSQL1 + "[商品ID4],[商品名4],[注文数量4],[小計4],[備考4],[のし4],"
        InsertSQL1 = InsertSQL1 + "[商品ID5],[商品名5],[注文数量5],[小計5],[備考5],[のし5],"
        InsertSQL1 = InsertSQL1 + "[商品ID6],[商品名6],[注文数量6],[小計6],[備考6],[のし6],"
        InsertSQL1 = InsertSQL1 + "[商品ID7],[商品名7],[注文数量7],[小計7],[備考7],[のし7],"
        InsertSQL1 = InsertSQL1 + "[商品ID8],[商品名8],[注文数量8],[小計8],[備考8],[のし8],"
        InsertSQL1 = InsertSQL1 + "[商品ID9],[商品名9],[注文数量9],[小計9],[備考9],[のし9],"
        InsertSQL1 = InsertSQL1 + "[商品ID10],[商品名10],[注文数量10],[小計10],[備考10],[のし10],"
        InsertSQL1 = InsertSQL1 + "[商品代金],[消費税],[送料],[決済手数料],[請求額],"
        InsertSQL1 = InsertSQL1 + "[支払方法],[返信（出荷）],"
        InsertSQL1 = InsertSQL1 + "[ショップ郵便番号],[ショップ住所],[ショップ名],"
        InsertSQL1 = InsertSQL1 + "[ショップ電話番号],[出荷日],[ID_STRING],[電話番号],[CNT],[ショップID],[ポイント利用],[宅配業者],[消費税率]"
        '-----------------------------------
        InsertSQL1 &= ",[軽減区分1],[軽減区分2],[軽減区分3],[軽減区分4],[軽減区分5]"
        InsertSQL1 &= ",[軽減区分6],[軽減区分7],[軽減区分8],[軽減区分9],[軽減区分10]"
        InsertSQL1 &= ",[ZEIRATE1],[ZEIRATE1KIN],[ZEIRATE1ZEI]"
        InsertSQL1 &= ",[ZEIRATE2],[ZEIRATE2KIN],[ZEIRATE2ZEI]"
        InsertSQL1 &= ",[ZEIRATE3],[ZEIRATE3KIN],[ZEIRATE3ZEI]"
        InsertSQL1 &= ",[請求日]"


        '-----------------------------------
        InsertSQL1 = InsertSQL1 + ")VALUES('" + _db.Escape(Common.GetComputerName()) + "',"


        ' INNER JOIN on CHUMON_D yields one row per order line and drops orders with no lines.
        ' CHUMON_Z is matched per line on destination number, so each line carries its own
        ' destination's fields. The ORDER BY keeps a group's orders together and one order's lines
        ' adjacent, and both passes depend on that.
        nodeSelectSQL = <SQL>
				SELECT
					[CHUMON].*
					,[WK_PRINT].[COMPANY]
					,[WK_PRINT].[SIMEI]
					,[WK_PRINT].[ORD_DATE]
					,[WK_PRINT].[DATE]
					,[WK_PRINT].[BIKO1]
					,[WK_PRINT].[BIKO2]
					,[WK_PRINT].[ITEM_ID1]
					,[WK_PRINT].[SEK_GAKU]
					,[CHUMON_D].*
					,[CHUMON_Z].*
					,[CHUMON_T].*
				FROM [WK_PRINT]
					INNER JOIN [CHUMON]
						ON [CHUMON].[ID] = [WK_PRINT].[ID]
					INNER JOIN [CHUMON_D]
						ON [CHUMON_D].[ID] = [CHUMON].[ID]
					LEFT OUTER JOIN [CHUMON_T]
						ON [CHUMON_T].[ID] = [CHUMON].[ID]
					LEFT OUTER JOIN [CHUMON_Z]
						ON [CHUMON_Z].[ID] = [CHUMON_D].[ID]
						AND [CHUMON_Z].[SOUF_NO] = [CHUMON_D].[ITEM_DESTNO]
				WHERE [WK_PRINT].[CLIENT_NAME] = '<%= _db.Escape(Common.GetComputerName()) %>'
				ORDER BY
					[CHUMON].[請求先検索用電話番号]
					,CONVERT(nvarchar(<%= CommonClass.NVarcharMaxSize(_db) %>), [CHUMON].[請求先氏名])
					,[CHUMON].[ID]
					,[CHUMON_D].[ITEM_NO]
			</SQL>

        ' The XML literal's Value gives the query text with the embedded expressions already
        ' substituted. InsertSQL2 is reused here only as a holder for that text before it is sent
        ' to _db.Read.
        InsertSQL2 = nodeSelectSQL.Value.Trim().Replace(vbTab, " ")
        WkChumon = _db.Read(InsertSQL2)

        ' The arrays are still fresh at this point. Clearing them sets string slots to Nothing and
        ' numeric slots to 0, the same state every later clear restores.
        Array.Clear(ItemCodeArray, 0, ItemCodeArray.Length)
        Array.Clear(ItemNameArray, 0, ItemNameArray.Length)
        Array.Clear(ItemSuryouArray, 0, ItemSuryouArray.Length)
        Array.Clear(ItemTankaArray, 0, ItemTankaArray.Length)
        Array.Clear(ItemBikoArray, 0, ItemBikoArray.Length)
        Array.Clear(ItemNoshiArray, 0, ItemNoshiArray.Length)
        Array.Clear(ReducedKbnArray, 0, ReducedKbnArray.Length)

        strSeikyuSearchTel = ""
        strSeikyuSimei = ""
        readRowCnt = -1
        RowCnt = 1
        ItemCnt = -1
        DaikinTotal = 0
        DaikinTotalTax = 0
        SoryoTotalTax = 0
        TesuryoTotalTax = 0
        SeikyuTotalTax = 0
        SeikyuCount = 0
        strSeikyuTel = ""

        ' Assigning Nothing to a Decimal or Integer gives 0, so a tax slot that no order fills is
        ' written out as 0.
        MaxSyusinZeirate1 = Nothing
        MaxSyusinZeirate1Kin = Nothing
        MaxSyusinZeirate1Zei = Nothing
        MaxSyusinZeirate2 = Nothing
        MaxSyusinZeirate2Kin = Nothing
        MaxSyusinZeirate2Zei = Nothing
        MaxSyusinZeirate3 = Nothing
        MaxSyusinZeirate3Kin = Nothing
        MaxSyusinZeirate3Zei = Nothing

        '------最初の値を取得する
        RowChumon = WkChumon.Rows(0)

        ' Seeding the group key from the first row stops that row from being treated as a group
        ' change and triggering an empty stamp.
        strSeikyuSearchTel = StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString())            '請求先 電話番号
        strSeikyuSimei = StringLib.NullToEmpty(RowChumon("請求先氏名").ToString())

        arrID = New List(Of Integer)
        wkMaxSyukaDate = String.Empty
        wkMaxSeikyuDate = String.Empty
        chkID = 0


        ' These columns carry the group totals from the first pass to the second. The ZEIRATE
        ' columns are not added because they already come from the query, so the stamping below
        ' overwrites the per-order values in memory with group figures.
        WkChumon.Columns.Add("MAXSYUDATE", GetType(String))
        WkChumon.Columns.Add("DAIKIN", GetType(Integer))
        WkChumon.Columns.Add("TAX", GetType(Integer))
        WkChumon.Columns.Add("SHIPPING", GetType(Integer))
        WkChumon.Columns.Add("HANDLING", GetType(Integer))
        WkChumon.Columns.Add("SEKGAKU", GetType(Integer))
        WkChumon.Columns.Add("POINT", GetType(Integer))
        WkChumon.Columns.Add("MAXSEIDATE", GetType(String))

        For Each RowChumon In WkChumon.Rows

            ' A new group starts when either the billing search phone or the billing name differs
            ' from the current key. Two customers sharing a phone but with different names
            ' therefore form separate groups.
            If strSeikyuSearchTel <> StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString()) OrElse strSeikyuSimei <> StringLib.NullToEmpty(RowChumon("請求先氏名").ToString()) Then

                ' Every line of every order in the finished group gets the same totals. For
                ' example, orders 101 with three lines and 102 with one line give four rows
                ' carrying identical DAIKIN, TAX and tax-slot values. The scan covers the whole
                ' table for each ID.
                For Each nID As Integer In arrID
                    For i As Integer = 0 To WkChumon.Rows.Count - 1
                        If StringLib.EmptyToZeroI(WkChumon.Rows(i)("ID").ToString()) = nID Then
                            WkChumon.Rows(i)("MAXSYUDATE") = wkMaxSyukaDate
                            WkChumon.Rows(i)("DAIKIN") = DaikinTotal
                            WkChumon.Rows(i)("TAX") = DaikinTotalTax
                            WkChumon.Rows(i)("SHIPPING") = SoryoTotalTax
                            WkChumon.Rows(i)("HANDLING") = TesuryoTotalTax
                            WkChumon.Rows(i)("SEKGAKU") = SeikyuTotalTax
                            WkChumon.Rows(i)("POINT") = PointUseTotalTax
                            WkChumon.Rows(i)("ZEIRATE1") = MaxSyusinZeirate1
                            WkChumon.Rows(i)("ZEIRATE1KIN") = MaxSyusinZeirate1Kin
                            WkChumon.Rows(i)("ZEIRATE1ZEI") = MaxSyusinZeirate1Zei
                            WkChumon.Rows(i)("ZEIRATE2") = MaxSyusinZeirate2
                            WkChumon.Rows(i)("ZEIRATE2KIN") = MaxSyusinZeirate2Kin
                            WkChumon.Rows(i)("ZEIRATE2ZEI") = MaxSyusinZeirate2Zei
                            WkChumon.Rows(i)("ZEIRATE3") = MaxSyusinZeirate3
                            WkChumon.Rows(i)("ZEIRATE3KIN") = MaxSyusinZeirate3Kin
                            WkChumon.Rows(i)("ZEIRATE3ZEI") = MaxSyusinZeirate3Zei
                            WkChumon.Rows(i)("MAXSEIDATE") = wkMaxSeikyuDate
                        End If
                    Next
                Next
                ' The accumulators are reset only after the stamping, because the stamp reads
                ' them. PointUseTotalTax is also reset here even though it is not listed at the
                ' top.
                arrID.Clear()

                DaikinTotal = 0
                DaikinTotalTax = 0
                SoryoTotalTax = 0
                TesuryoTotalTax = 0
                SeikyuTotalTax = 0
                PointUseTotalTax = 0
                wkMaxSyukaDate = String.Empty

                MaxSyusinZeirate1 = Nothing
                MaxSyusinZeirate1Kin = Nothing
                MaxSyusinZeirate1Zei = Nothing
                MaxSyusinZeirate2 = Nothing
                MaxSyusinZeirate2Kin = Nothing
                MaxSyusinZeirate2Zei = Nothing
                MaxSyusinZeirate3 = Nothing
                MaxSyusinZeirate3Kin = Nothing
                MaxSyusinZeirate3Zei = Nothing
                wkMaxSeikyuDate = String.Empty
                strSeikyuSearchTel = StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString())            '請求先 電話番号
                strSeikyuSimei = StringLib.NullToEmpty(RowChumon("請求先氏名").ToString())

            End If


            'IDが一致する（同類の商品）場合は集計しない
            If chkID = StringLib.EmptyToZeroI(RowChumon("ID").ToString()) Then
            Else
                ' Only the first line of each order reaches this branch, so header amounts are
                ' counted once per order. For example, order 101 (3 lines, 商品代金 5000) and order
                ' 102 (1 line, 2000) give DaikinTotal 7000, not 17000.
                arrID.Add(StringLib.EmptyToZeroI(RowChumon("ID").ToString()))
                DaikinTotal = DaikinTotal + StringLib.EmptyToZeroI(RowChumon("商品代金").ToString())
                DaikinTotalTax = DaikinTotalTax + StringLib.EmptyToZeroI(RowChumon("消費税").ToString())
                SoryoTotalTax = SoryoTotalTax + StringLib.EmptyToZeroI(RowChumon("送料").ToString())
                TesuryoTotalTax = TesuryoTotalTax + StringLib.EmptyToZeroI(RowChumon("決済手数料").ToString())
                SeikyuTotalTax = SeikyuTotalTax + StringLib.EmptyToZeroI(RowChumon("請求額").ToString())
                ' Points and coupon usage are summed into one figure, which later fills the ポイント利用
                ' column.
                PointUseTotalTax = PointUseTotalTax + StringLib.EmptyToZeroI(RowChumon("ポイント利用").ToString()) + StringLib.EmptyToZeroI(RowChumon("クーポン利用").ToString())
                ' An empty starting value loses to any nonempty date text, so the first order with
                ' a date always sets it. Later orders replace it only if their text sorts higher.
                If wkMaxSyukaDate < StringLib.NullToEmpty(RowChumon("出荷日").ToString()) Then
                    wkMaxSyukaDate = StringLib.NullToEmpty(RowChumon("出荷日").ToString())

                End If
                If wkMaxSeikyuDate < StringLib.NullToEmpty(RowChumon("請求日").ToString()) Then
                    wkMaxSeikyuDate = StringLib.NullToEmpty(RowChumon("請求日").ToString())

                End If


                '-----------------------------------------------
                '軽減税率判定
                TaxRate = CommonClass.GetTaxKijyunDate(StringLib.NullToEmpty(RowChumon("受注日").ToString()), StringLib.NullToEmpty(RowChumon("出荷予定日").ToString()), StringLib.NullToEmpty(RowChumon("出荷日").ToString()), StringLib.NullToEmpty(RowChumon("請求日").ToString()))
                ' When GetTaxKijyunDate returns no value, the If expression yields the default
                ' Date (0001-01-01). The comparison below then takes the Else branch unless
                ' ReducedStartDate is also that minimum. _zeiInfo keeps the last order's base date
                ' after the loop.
                _zeiInfo.KijunDate = If(TaxRate.HasValue, TaxRate.Value, Nothing)
                If _zeiInfo.ReducedStartDate <= _zeiInfo.KijunDate Then
                    ' On or after the reduced-rate start, the order's three slots map one-to-one
                    ' onto the group's slots. For example, ZEIRATE1KIN of 1000 and 500 from two
                    ' orders give MaxSyusinZeirate1Kin 1500. A zero rate leaves the previously
                    ' kept rate in place.
                    If StringLib.EmptyToZeroD(RowChumon("ZEIRATE1").ToString()) <> 0 Then
                        MaxSyusinZeirate1 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE1").ToString())
                    End If
                    MaxSyusinZeirate1Kin = MaxSyusinZeirate1Kin + StringLib.EmptyToZeroI(RowChumon("ZEIRATE1KIN").ToString())
                    MaxSyusinZeirate1Zei = MaxSyusinZeirate1Zei + StringLib.EmptyToZeroI(RowChumon("ZEIRATE1ZEI").ToString())
                    If StringLib.EmptyToZeroD(RowChumon("ZEIRATE2").ToString()) <> 0 Then
                        MaxSyusinZeirate2 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE2").ToString())
                    End If
                    MaxSyusinZeirate2Kin = MaxSyusinZeirate2Kin + StringLib.EmptyToZeroI(RowChumon("ZEIRATE2KIN").ToString())
                    MaxSyusinZeirate2Zei = MaxSyusinZeirate2Zei + StringLib.EmptyToZeroI(RowChumon("ZEIRATE2ZEI").ToString())
                    If StringLib.EmptyToZeroD(RowChumon("ZEIRATE3").ToString()) <> 0 Then
                        MaxSyusinZeirate3 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE3").ToString())
                    End If
                    MaxSyusinZeirate3Kin = MaxSyusinZeirate3Kin + StringLib.EmptyToZeroI(RowChumon("ZEIRATE3KIN").ToString())
                    MaxSyusinZeirate3Zei = MaxSyusinZeirate3Zei + StringLib.EmptyToZeroI(RowChumon("ZEIRATE3ZEI").ToString())
                Else
                    ' Before the reduced-rate start, the order's first slot is added into the
                    ' group's third slot, and the order's slots 2 and 3 are not read at all.
                    If StringLib.EmptyToZeroD(RowChumon("ZEIRATE1").ToString()) <> 0 Then
                        MaxSyusinZeirate3 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE1").ToString())
                    End If
                    MaxSyusinZeirate3Kin = MaxSyusinZeirate3Kin + StringLib.EmptyToZeroI(RowChumon("ZEIRATE1KIN").ToString())
                    MaxSyusinZeirate3Zei = MaxSyusinZeirate3Zei + StringLib.EmptyToZeroI(RowChumon("ZEIRATE1ZEI").ToString())
                End If


                ' chkID changes only when a new order is counted, so the next lines of that same
                ' order hit the empty Then branch.
                chkID = StringLib.EmptyToZeroI(RowChumon("ID").ToString())
            End If

        Next

        '----------------保留分処理--------------
        If WkChumon.Rows.Count > 0 Then
            For Each nID As Integer In arrID
                For i As Integer = 0 To WkChumon.Rows.Count - 1
                    If StringLib.EmptyToZeroI(WkChumon.Rows(i)("ID").ToString()) = nID Then
                        WkChumon.Rows(i)("MAXSYUDATE") = wkMaxSyukaDate
                        WkChumon.Rows(i)("DAIKIN") = DaikinTotal
                        WkChumon.Rows(i)("TAX") = DaikinTotalTax
                        WkChumon.Rows(i)("SHIPPING") = SoryoTotalTax
                        WkChumon.Rows(i)("HANDLING") = TesuryoTotalTax
                        WkChumon.Rows(i)("SEKGAKU") = SeikyuTotalTax
                        WkChumon.Rows(i)("POINT") = PointUseTotalTax
                        WkChumon.Rows(i)("ZEIRATE1") = MaxSyusinZeirate1
                        WkChumon.Rows(i)("ZEIRATE1KIN") = MaxSyusinZeirate1Kin
                        WkChumon.Rows(i)("ZEIRATE1ZEI") = MaxSyusinZeirate1Zei
                        WkChumon.Rows(i)("ZEIRATE2") = MaxSyusinZeirate2
                        WkChumon.Rows(i)("ZEIRATE2KIN") = MaxSyusinZeirate2Kin
                        WkChumon.Rows(i)("ZEIRATE2ZEI") = MaxSyusinZeirate2Zei
                        WkChumon.Rows(i)("ZEIRATE3") = MaxSyusinZeirate3
                        WkChumon.Rows(i)("ZEIRATE3KIN") = MaxSyusinZeirate3Kin
                        WkChumon.Rows(i)("ZEIRATE3ZEI") = MaxSyusinZeirate3Zei
                        WkChumon.Rows(i)("MAXSEIDATE") = wkMaxSeikyuDate
                    End If
                Next
            Next
        End If


        ' The second pass seeds its group header from the first row, as the first pass did, so
        ' that row does not flush an empty block.
        RowChumon = WkChumon.Rows(0)
        '--------------------------------------------------------------

        readRowCnt = StringLib.EmptyToZeroI(RowChumon("ID").ToString())

        strSeikyuSearchTel = StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString())
        strSeikyuCompany = StringLib.NullToEmpty(RowChumon("請求先会社名").ToString())
        strSeikyuDivision = StringLib.NullToEmpty(RowChumon("請求先所属").ToString())
        strSeikyuSimei = StringLib.NullToEmpty(RowChumon("請求先氏名").ToString())
        strSeikyuYubin = StringLib.NullToEmpty(RowChumon("請求先郵便番号").ToString())
        strSeikyuJusyo = StringLib.NullToEmpty(RowChumon("請求先住所").ToString())
        strPayment = StringLib.NullToEmpty(RowChumon("支払方法").ToString())
        strSoufTransfer = StringLib.NullToEmpty(RowChumon("SOUF_TRANSFER").ToString())               '宅配業者コード

        strReply = StringLib.NullToEmpty(RowChumon("返信(出荷)").ToString())
        strShopName = StringLib.NullToEmpty(RowChumon("ショップ名").ToString())
        strShopPost = StringLib.NullToEmpty(RowChumon("ショップ郵便番号").ToString())
        strShopAdress = StringLib.NullToEmpty(RowChumon("ショップ住所").ToString())
        strShopTel = StringLib.NullToEmpty(RowChumon("ショップ電話番号").ToString())
        strShipping = StringLib.NullToEmpty(RowChumon("出荷日").ToString())


        strSeikyuDate = StringLib.NullToEmpty(RowChumon("請求日").ToString())

        strIDList = ""

        shopid = StringLib.NullToEmpty(RowChumon("ショップID").ToString())

        ' ReducedStdDate.Value requires GetTaxKijyunDate to return a date for the group's first
        ' row, because reading Value from an empty Nullable throws. The resulting rate text is
        ' written to 消費税率 for the whole group.
        ReducedStdDate = CommonClass.GetTaxKijyunDate(StringLib.NullToEmpty(RowChumon("受注日").ToString()), StringLib.NullToEmpty(RowChumon("出荷予定日").ToString()), StringLib.NullToEmpty(RowChumon("出荷日").ToString()), StringLib.NullToEmpty(RowChumon("請求日").ToString()))
        StrSZEIRATE = GetTaxRate(ReducedStdDate.Value).ToString()

        ' Called once per group with the group's first order ID. The result goes to the CNT column
        ' of each of that group's work rows.
        SeikyuCount = Seek_TELDARACnt(readRowCnt)
        strSeikyuTel = StringLib.NullToEmpty(RowChumon("請求先電話番号").ToString())

        FirstID = 1

        For Each RowChumon In WkChumon.Rows


            ' On a group change, the pending partial block is flushed first, while the totals and
            ' header fields still belong to the previous group. The stamped values of the new row
            ' are loaded only further down.
            If strSeikyuSearchTel <> StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString()) OrElse strSeikyuSimei <> StringLib.NullToEmpty(RowChumon("請求先氏名").ToString()) Then
                FirstID = 0

                ' A slot cleared by Array.Clear holds Nothing, which VB string comparison treats
                ' as equal to "". A group that ended exactly on a ten-item insert therefore adds
                ' no extra empty row.
                If ItemCodeArray(0) <> "" Then
                    InsertSQL2 = Format(readRowCnt, "") + "," + Format(RowCnt, "") + ",'" + _db.Escape(strSeikyuYubin) + "',"
                    InsertSQL2 += "'" + _db.Escape(strSeikyuJusyo) + "','" + _db.Escape(strSeikyuCompany) + "','" + _db.Escape(strSeikyuDivision) + "','" + _db.Escape(strSeikyuSimei) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(0)) + "','" + _db.Escape(ItemNameArray(0)) + "'," + Format(ItemSuryouArray(0), "") + "," + Format(ItemTankaArray(0), "") + ",'" + _db.Escape(ItemBikoArray(0)) + "','" + _db.Escape(ItemNoshiArray(0)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(1)) + "','" + _db.Escape(ItemNameArray(1)) + "'," + Format(ItemSuryouArray(1), "") + "," + Format(ItemTankaArray(1), "") + ",'" + _db.Escape(ItemBikoArray(1)) + "','" + _db.Escape(ItemNoshiArray(1)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(2)) + "','" + _db.Escape(ItemNameArray(2)) + "'," + Format(ItemSuryouArray(2), "") + "," + Format(ItemTankaArray(2), "") + ",'" + _db.Escape(ItemBikoArray(2)) + "','" + _db.Escape(ItemNoshiArray(2)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(3)) + "','" + _db.Escape(ItemNameArray(3)) + "'," + Format(ItemSuryouArray(3), "") + "," + Format(ItemTankaArray(3), "") + ",'" + _db.Escape(ItemBikoArray(3)) + "','" + _db.Escape(ItemNoshiArray(3)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(4)) + "','" + _db.Escape(ItemNameArray(4)) + "'," + Format(ItemSuryouArray(4), "") + "," + Format(ItemTankaArray(4), "") + ",'" + _db.Escape(ItemBikoArray(4)) + "','" + _db.Escape(ItemNoshiArray(4)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(5)) + "','" + _db.Escape(ItemNameArray(5)) + "'," + Format(ItemSuryouArray(5), "") + "," + Format(ItemTankaArray(5), "") + ",'" + _db.Escape(ItemBikoArray(5)) + "','" + _db.Escape(ItemNoshiArray(5)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(6)) + "','" + _db.Escape(ItemNameArray(6)) + "'," + Format(ItemSuryouArray(6), "") + "," + Format(ItemTankaArray(6), "") + ",'" + _db.Escape(ItemBikoArray(6)) + "','" + _db.Escape(ItemNoshiArray(6)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(7)) + "','" + _db.Escape(ItemNameArray(7)) + "'," + Format(ItemSuryouArray(7), "") + "," + Format(ItemTankaArray(7), "") + ",'" + _db.Escape(ItemBikoArray(7)) + "','" + _db.Escape(ItemNoshiArray(7)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(8)) + "','" + _db.Escape(ItemNameArray(8)) + "'," + Format(ItemSuryouArray(8), "") + "," + Format(ItemTankaArray(8), "") + ",'" + _db.Escape(ItemBikoArray(8)) + "','" + _db.Escape(ItemNoshiArray(8)) + "',"
                    InsertSQL2 += "'" + _db.Escape(ItemCodeArray(9)) + "','" + _db.Escape(ItemNameArray(9)) + "'," + Format(ItemSuryouArray(9), "") + "," + Format(ItemTankaArray(9), "") + ",'" + _db.Escape(ItemBikoArray(9)) + "','" + _db.Escape(ItemNoshiArray(9)) + "',"
                    ' These totals are group-wide figures loaded from the stamped columns, so
                    ' every work row of a group repeats the same amounts rather than splitting
                    ' them by row.
                    InsertSQL2 += Format(DaikinTotal, "") + "," + Format(DaikinTotalTax, "") + "," + Format(SoryoTotalTax, "") + "," + Format(TesuryoTotalTax, "") + "," + Format(SeikyuTotalTax, "") + ","
                    InsertSQL2 += "'" + _db.Escape(strPayment) + "','" + _db.Escape(strReply) + "',"
                    InsertSQL2 += "'" + _db.Escape(strShopPost) + "','" + _db.Escape(strShopAdress) + "','" + _db.Escape(strShopName) + "','" + _db.Escape(strShopTel) + "',"
                    ' strShipping and strSeikyuDate hold the group's latest shipping and billing
                    ' dates from MAXSYUDATE and MAXSEIDATE, not the current line's own dates.
                    InsertSQL2 += "'" + _db.Escape(strShipping) + "','" + Mid(strIDList, 2) + "','" + _db.Escape(strSeikyuTel) + "'," + Format(SeikyuCount, "") + ","
                    InsertSQL2 += "'" + _db.Escape(shopid) + "'," + Format(PointUseTotalTax, "") + ",'" + _db.Escape(strSoufTransfer) + "','" + StrSZEIRATE + "'"
                    '-----------------------------------
                    '軽減分のカラムへ値をセット
                    '軽減区分1
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(0).ToString
                    '軽減区分2
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(1).ToString
                    '軽減区分3
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(2).ToString
                    '軽減区分4
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(3).ToString
                    '軽減区分5
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(4).ToString
                    '軽減区分6
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(5).ToString
                    '軽減区分7
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(6).ToString
                    '軽減区分8
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(7).ToString
                    '軽減区分9
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(8).ToString
                    '軽減区分10
                    InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(9).ToString
                    '軽減適用税率１
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1.ToString
                    '軽減適用税率対象金額１
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Kin.ToString
                    '軽減適用税率消費税額１
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Zei.ToString
                    '軽減適用税率２
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2.ToString
                    '軽減適用税率対象金額２
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Kin.ToString
                    '軽減適用税率消費税額２
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Zei.ToString
                    '軽減適用税率３
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3.ToString
                    '軽減適用税率対象金額３
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Kin.ToString
                    '軽減適用税率消費税額３
                    InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Zei.ToString
                    InsertSQL2 = InsertSQL2 + ",'" + _db.Escape(strSeikyuDate) + "'"
                    '-----------------------------------
                    InsertSQL2 += ")"

                    ' Header text and value text are joined and sent as one statement per work
                    ' row.
                    _db.Execute(InsertSQL1 + InsertSQL2)

                End If
                ' The header is re-read from the first row of the new group. As a result, the
                ' address, shop and payment fields of later orders in the same group are never
                ' used.
                readRowCnt = StringLib.EmptyToZeroI(RowChumon("ID").ToString())
                strSeikyuSearchTel = StringLib.NullToEmpty(RowChumon("請求先検索用電話番号").ToString())
                strSeikyuCompany = StringLib.NullToEmpty(RowChumon("請求先会社名").ToString())
                strSeikyuDivision = StringLib.NullToEmpty(RowChumon("請求先所属").ToString())
                strSeikyuSimei = StringLib.NullToEmpty(RowChumon("請求先氏名").ToString())
                strSeikyuYubin = StringLib.NullToEmpty(RowChumon("請求先郵便番号").ToString())
                strSeikyuJusyo = StringLib.NullToEmpty(RowChumon("請求先住所").ToString())
                strPayment = StringLib.NullToEmpty(RowChumon("支払方法").ToString())
                strSoufTransfer = StringLib.NullToEmpty(RowChumon("SOUF_TRANSFER").ToString())               '宅配業者コード

                strReply = StringLib.NullToEmpty(RowChumon("返信(出荷)").ToString())

                strShopName = StringLib.NullToEmpty(RowChumon("ショップ名").ToString())
                strShopPost = StringLib.NullToEmpty(RowChumon("ショップ郵便番号").ToString())
                strShopAdress = StringLib.NullToEmpty(RowChumon("ショップ住所").ToString())
                strShopTel = StringLib.NullToEmpty(RowChumon("ショップ電話番号").ToString())
                strShipping = StringLib.NullToEmpty(RowChumon("出荷日").ToString())
                strSeikyuDate = StringLib.NullToEmpty(RowChumon("請求日").ToString())

                shopid = StringLib.NullToEmpty(RowChumon("ショップID").ToString())
                ReducedStdDate = CommonClass.GetTaxKijyunDate(StringLib.NullToEmpty(RowChumon("受注日").ToString()), StringLib.NullToEmpty(RowChumon("出荷予定日").ToString()), StringLib.NullToEmpty(RowChumon("出荷日").ToString()), StringLib.NullToEmpty(RowChumon("請求日").ToString()))
                StrSZEIRATE = GetTaxRate(ReducedStdDate.Value).ToString()
                SeikyuCount = Seek_TELDARACnt(readRowCnt)
                strSeikyuTel = StringLib.NullToEmpty(RowChumon("請求先電話番号").ToString())
                '請求対象者先が変わった場合
                ItemCnt = -1

                '各量品のクリア
                Array.Clear(ItemCodeArray, 0, ItemCodeArray.Length)
                Array.Clear(ItemNameArray, 0, ItemNameArray.Length)
                Array.Clear(ItemSuryouArray, 0, ItemSuryouArray.Length)
                Array.Clear(ItemTankaArray, 0, ItemTankaArray.Length)
                Array.Clear(ItemBikoArray, 0, ItemBikoArray.Length)
                Array.Clear(ItemNoshiArray, 0, ItemNoshiArray.Length)
                Array.Clear(ReducedKbnArray, 0, ReducedKbnArray.Length)

                RowCnt = 1
                DaikinTotal = 0
                DaikinTotalTax = 0
                SoryoTotalTax = 0
                TesuryoTotalTax = 0
                SeikyuTotalTax = 0
                PointUseTotalTax = 0
                ' strIDList is cleared only here and never after a ten-item insert. Each work row
                ' therefore lists every order of the group seen up to that row.
                strIDList = ""

                MaxSyusinZeirate1 = Nothing
                MaxSyusinZeirate1Kin = Nothing
                MaxSyusinZeirate1Zei = Nothing
                MaxSyusinZeirate2 = Nothing
                MaxSyusinZeirate2Kin = Nothing
                MaxSyusinZeirate2Zei = Nothing
                MaxSyusinZeirate3 = Nothing
                MaxSyusinZeirate3Kin = Nothing
                MaxSyusinZeirate3Zei = Nothing
            End If

            ' The ID is appended unless ",ID" already occurs in the list. For example, three lines
            ' of order 101 leave ",101" once.
            If strIDList.IndexOf("," + StringLib.EmptyToZeroI(RowChumon("ID").ToString()).ToString) = -1 Then
                strIDList = strIDList + "," + StringLib.EmptyToZeroI(RowChumon("ID").ToString()).ToString
            End If

            ' Totals, tax slots and dates are reloaded from the stamped columns on every line.
            ' Because every line of a group carries the same values, the row inserted at the tenth
            ' item or at the group's end gets the group figures.
            DaikinTotal = StringLib.EmptyToZeroI(RowChumon("DAIKIN").ToString())
            DaikinTotalTax = StringLib.EmptyToZeroI(RowChumon("TAX").ToString())
            SoryoTotalTax = StringLib.EmptyToZeroI(RowChumon("SHIPPING").ToString())
            TesuryoTotalTax = StringLib.EmptyToZeroI(RowChumon("HANDLING").ToString())
            SeikyuTotalTax = StringLib.EmptyToZeroI(RowChumon("SEKGAKU").ToString())

            PointUseTotalTax = StringLib.EmptyToZeroI(RowChumon("POINT").ToString())

            MaxSyusinZeirate1 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE1").ToString())
            MaxSyusinZeirate1Kin = StringLib.EmptyToZeroI(RowChumon("ZEIRATE1KIN").ToString())
            MaxSyusinZeirate1Zei = StringLib.EmptyToZeroI(RowChumon("ZEIRATE1ZEI").ToString())

            MaxSyusinZeirate2 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE2").ToString())
            MaxSyusinZeirate2Kin = StringLib.EmptyToZeroI(RowChumon("ZEIRATE2KIN").ToString())
            MaxSyusinZeirate2Zei = StringLib.EmptyToZeroI(RowChumon("ZEIRATE2ZEI").ToString())

            MaxSyusinZeirate3 = StringLib.EmptyToZeroD(RowChumon("ZEIRATE3").ToString())
            MaxSyusinZeirate3Kin = StringLib.EmptyToZeroI(RowChumon("ZEIRATE3KIN").ToString())
            MaxSyusinZeirate3Zei = StringLib.EmptyToZeroI(RowChumon("ZEIRATE3ZEI").ToString())
            strShipping = StringLib.NullToEmpty(RowChumon("MAXSYUDATE").ToString())
            strSeikyuDate = StringLib.NullToEmpty(RowChumon("MAXSEIDATE").ToString())

            ItemCnt = ItemCnt + 1
            ' Only the first item of the group's first work row takes its code from
            ' WK_PRINT.ITEM_ID1. Every other slot uses the line's own ITEM_ID.
            If ItemCnt = 0 AndAlso RowCnt = 1 Then

                ItemCodeArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_ID1").ToString())
            Else

                ItemCodeArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_ID").ToString())
            End If
            ' When mbytNoCSDisp is 1, only the plain name is shown. Otherwise color and size are
            ' each added after one space when nonempty, so ("Tea", "Red", "") becomes "Tea Red".
            If mbytNoCSDisp = 1 Then
                ItemNameArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_MEI").ToString())
            Else
                '商品名の生成
                If Len(StringLib.NullToEmpty(RowChumon("ITEM_COLOR").ToString())) <> 0 AndAlso Len(StringLib.NullToEmpty(RowChumon("ITEM_SIZE").ToString())) <> 0 Then
                    ItemNameArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_MEI").ToString()) + Space(1) + StringLib.NullToEmpty(RowChumon("ITEM_COLOR").ToString()) + Space(1) + StringLib.NullToEmpty(RowChumon("ITEM_SIZE").ToString())
                ElseIf Len(StringLib.NullToEmpty(RowChumon("ITEM_COLOR").ToString())) <> 0 Then
                    ItemNameArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_MEI").ToString()) + Space(1) + StringLib.NullToEmpty(RowChumon("ITEM_COLOR").ToString())
                ElseIf Len(StringLib.NullToEmpty(RowChumon("ITEM_SIZE").ToString())) <> 0 Then
                    ItemNameArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_MEI").ToString()) + Space(1) + StringLib.NullToEmpty(RowChumon("ITEM_SIZE").ToString())
                Else
                    ItemNameArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("ITEM_MEI").ToString())
                End If
            End If


            ' Names are cut to their first 50 characters, whether or not color and size were
            ' appended.
            If ItemNameArray(ItemCnt).Length > 50 Then
                ItemNameArray(ItemCnt) = ItemNameArray(ItemCnt).Substring(0, 50)
            End If
            ItemSuryouArray(ItemCnt) = StringLib.EmptyToZeroD(RowChumon("ITEM_QTY").ToString())
            ItemTankaArray(ItemCnt) = StringLib.EmptyToZeroI(RowChumon("ITEM_PRICE").ToString())
            '贈答の場合、送り先の宛名を出力する
            If IsZoutou(RowChumon) Then
                ItemBikoArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("SOUF_SIMEI").ToString())
                If Not String.IsNullOrWhiteSpace(ItemBikoArray(ItemCnt)) Then ItemBikoArray(ItemCnt) &= "様"
            End If
            ItemNoshiArray(ItemCnt) = StringLib.NullToEmpty(RowChumon("SOUF_NOSHI").ToString())


            '軽減区分のセット
            ReducedKbnArray(ItemCnt) = StringLib.EmptyToZeroI(RowChumon("REDUCEDKBN").ToString())
            ' The tenth slot fills a work row, so it is inserted at once. For example, a group
            ' with 23 lines yields ORD 1 and 2 here and ORD 3 with three items at the next
            ' boundary or after the loop.
            If ItemCnt + 1 = 10 Then

                InsertSQL2 = Format(readRowCnt, "") + "," + Format(RowCnt, "") + ",'" + _db.Escape(strSeikyuYubin) + "',"
                InsertSQL2 += "'" + _db.Escape(strSeikyuJusyo) + "','" + _db.Escape(strSeikyuCompany) + "','" + _db.Escape(strSeikyuDivision) + "','" + _db.Escape(strSeikyuSimei) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(0)) + "','" + _db.Escape(ItemNameArray(0)) + "'," + Format(ItemSuryouArray(0), "") + "," + Format(ItemTankaArray(0), "") + ",'" + _db.Escape(ItemBikoArray(0)) + "','" + _db.Escape(ItemNoshiArray(0)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(1)) + "','" + _db.Escape(ItemNameArray(1)) + "'," + Format(ItemSuryouArray(1), "") + "," + Format(ItemTankaArray(1), "") + ",'" + _db.Escape(ItemBikoArray(1)) + "','" + _db.Escape(ItemNoshiArray(1)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(2)) + "','" + _db.Escape(ItemNameArray(2)) + "'," + Format(ItemSuryouArray(2), "") + "," + Format(ItemTankaArray(2), "") + ",'" + _db.Escape(ItemBikoArray(2)) + "','" + _db.Escape(ItemNoshiArray(2)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(3)) + "','" + _db.Escape(ItemNameArray(3)) + "'," + Format(ItemSuryouArray(3), "") + "," + Format(ItemTankaArray(3), "") + ",'" + _db.Escape(ItemBikoArray(3)) + "','" + _db.Escape(ItemNoshiArray(3)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(4)) + "','" + _db.Escape(ItemNameArray(4)) + "'," + Format(ItemSuryouArray(4), "") + "," + Format(ItemTankaArray(4), "") + ",'" + _db.Escape(ItemBikoArray(4)) + "','" + _db.Escape(ItemNoshiArray(4)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(5)) + "','" + _db.Escape(ItemNameArray(5)) + "'," + Format(ItemSuryouArray(5), "") + "," + Format(ItemTankaArray(5), "") + ",'" + _db.Escape(ItemBikoArray(5)) + "','" + _db.Escape(ItemNoshiArray(5)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(6)) + "','" + _db.Escape(ItemNameArray(6)) + "'," + Format(ItemSuryouArray(6), "") + "," + Format(ItemTankaArray(6), "") + ",'" + _db.Escape(ItemBikoArray(6)) + "','" + _db.Escape(ItemNoshiArray(6)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(7)) + "','" + _db.Escape(ItemNameArray(7)) + "'," + Format(ItemSuryouArray(7), "") + "," + Format(ItemTankaArray(7), "") + ",'" + _db.Escape(ItemBikoArray(7)) + "','" + _db.Escape(ItemNoshiArray(7)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(8)) + "','" + _db.Escape(ItemNameArray(8)) + "'," + Format(ItemSuryouArray(8), "") + "," + Format(ItemTankaArray(8), "") + ",'" + _db.Escape(ItemBikoArray(8)) + "','" + _db.Escape(ItemNoshiArray(8)) + "',"
                InsertSQL2 += "'" + _db.Escape(ItemCodeArray(9)) + "','" + _db.Escape(ItemNameArray(9)) + "'," + Format(ItemSuryouArray(9), "") + "," + Format(ItemTankaArray(9), "") + ",'" + _db.Escape(ItemBikoArray(9)) + "','" + _db.Escape(ItemNoshiArray(9)) + "',"
                InsertSQL2 += Format(DaikinTotal, "") + "," + Format(DaikinTotalTax, "") + "," + Format(SoryoTotalTax, "") + "," + Format(TesuryoTotalTax, "") + "," + Format(SeikyuTotalTax, "") + ","

                InsertSQL2 += "'" + _db.Escape(strPayment) + "','" + _db.Escape(strReply) + "',"
                InsertSQL2 += "'" + _db.Escape(strShopPost) + "','" + _db.Escape(strShopAdress) + "','" + _db.Escape(strShopName) + "','" + _db.Escape(strShopTel) + "',"
                InsertSQL2 += "'" + _db.Escape(strShipping) + "','" + Mid(strIDList, 2) + "','" + _db.Escape(strSeikyuTel) + "'," + Format(SeikyuCount, "") + ","
                InsertSQL2 += "'" + _db.Escape(shopid) + "'," + Format(PointUseTotalTax, "") + ",'" + _db.Escape(strSoufTransfer) + "','" + StrSZEIRATE + "'"
                '-----------------------------------
                '軽減分のカラムへ値をセット
                '軽減区分1
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(0).ToString
                '軽減区分2
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(1).ToString
                '軽減区分3
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(2).ToString
                '軽減区分4
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(3).ToString
                '軽減区分5
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(4).ToString
                '軽減区分6
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(5).ToString
                '軽減区分7
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(6).ToString
                '軽減区分8
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(7).ToString
                '軽減区分9
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(8).ToString
                '軽減区分10
                InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(9).ToString
                '軽減適用税率１
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1.ToString
                '軽減適用税率対象金額１
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Kin.ToString
                '軽減適用税率消費税額１
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Zei.ToString
                '軽減適用税率２
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2.ToString
                '軽減適用税率対象金額２
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Kin.ToString
                '軽減適用税率消費税額２
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Zei.ToString
                '軽減適用税率３
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3.ToString
                '軽減適用税率対象金額３
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Kin.ToString
                '軽減適用税率消費税額３
                InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Zei.ToString
                InsertSQL2 = InsertSQL2 + ",'" + _db.Escape(strSeikyuDate) + "'"
                '-----------------------------------
                InsertSQL2 += ")"

                _db.Execute(InsertSQL1 + InsertSQL2)

                ' After the insert RowCnt is incremented and the arrays are cleared, so the next
                ' line starts a fresh block in slot 0 under the same group header.
                RowCnt = RowCnt + 1

                '各量品のクリア
                ItemCnt = -1
                Array.Clear(ItemCodeArray, 0, ItemCodeArray.Length)
                Array.Clear(ItemNameArray, 0, ItemNameArray.Length)
                Array.Clear(ItemSuryouArray, 0, ItemSuryouArray.Length)
                Array.Clear(ItemTankaArray, 0, ItemTankaArray.Length)
                Array.Clear(ItemBikoArray, 0, ItemBikoArray.Length)
                Array.Clear(ItemNoshiArray, 0, ItemNoshiArray.Length)
                Array.Clear(ReducedKbnArray, 0, ReducedKbnArray.Length)
            End If

        Next

        '最後のデータをinsertする
        If ItemCodeArray(0) <> "" Then
            InsertSQL2 = Format(readRowCnt, "") + "," + Format(RowCnt, "") + ",'" + _db.Escape(strSeikyuYubin) + "',"
            InsertSQL2 += "'" + _db.Escape(strSeikyuJusyo) + "','" + _db.Escape(strSeikyuCompany) + "','" + _db.Escape(strSeikyuDivision) + "','" + _db.Escape(strSeikyuSimei) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(0)) + "','" + _db.Escape(ItemNameArray(0)) + "'," + Format(ItemSuryouArray(0), "") + "," + Format(ItemTankaArray(0), "") + ",'" + _db.Escape(ItemBikoArray(0)) + "','" + _db.Escape(ItemNoshiArray(0)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(1)) + "','" + _db.Escape(ItemNameArray(1)) + "'," + Format(ItemSuryouArray(1), "") + "," + Format(ItemTankaArray(1), "") + ",'" + _db.Escape(ItemBikoArray(1)) + "','" + _db.Escape(ItemNoshiArray(1)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(2)) + "','" + _db.Escape(ItemNameArray(2)) + "'," + Format(ItemSuryouArray(2), "") + "," + Format(ItemTankaArray(2), "") + ",'" + _db.Escape(ItemBikoArray(2)) + "','" + _db.Escape(ItemNoshiArray(2)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(3)) + "','" + _db.Escape(ItemNameArray(3)) + "'," + Format(ItemSuryouArray(3), "") + "," + Format(ItemTankaArray(3), "") + ",'" + _db.Escape(ItemBikoArray(3)) + "','" + _db.Escape(ItemNoshiArray(3)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(4)) + "','" + _db.Escape(ItemNameArray(4)) + "'," + Format(ItemSuryouArray(4), "") + "," + Format(ItemTankaArray(4), "") + ",'" + _db.Escape(ItemBikoArray(4)) + "','" + _db.Escape(ItemNoshiArray(4)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(5)) + "','" + _db.Escape(ItemNameArray(5)) + "'," + Format(ItemSuryouArray(5), "") + "," + Format(ItemTankaArray(5), "") + ",'" + _db.Escape(ItemBikoArray(5)) + "','" + _db.Escape(ItemNoshiArray(5)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(6)) + "','" + _db.Escape(ItemNameArray(6)) + "'," + Format(ItemSuryouArray(6), "") + "," + Format(ItemTankaArray(6), "") + ",'" + _db.Escape(ItemBikoArray(6)) + "','" + _db.Escape(ItemNoshiArray(6)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(7)) + "','" + _db.Escape(ItemNameArray(7)) + "'," + Format(ItemSuryouArray(7), "") + "," + Format(ItemTankaArray(7), "") + ",'" + _db.Escape(ItemBikoArray(7)) + "','" + _db.Escape(ItemNoshiArray(7)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(8)) + "','" + _db.Escape(ItemNameArray(8)) + "'," + Format(ItemSuryouArray(8), "") + "," + Format(ItemTankaArray(8), "") + ",'" + _db.Escape(ItemBikoArray(8)) + "','" + _db.Escape(ItemNoshiArray(8)) + "',"
            InsertSQL2 += "'" + _db.Escape(ItemCodeArray(9)) + "','" + _db.Escape(ItemNameArray(9)) + "'," + Format(ItemSuryouArray(9), "") + "," + Format(ItemTankaArray(9), "") + ",'" + _db.Escape(ItemBikoArray(9)) + "','" + _db.Escape(ItemNoshiArray(9)) + "',"

            InsertSQL2 += Format(DaikinTotal, "") + "," + Format(DaikinTotalTax, "") + "," + Format(SoryoTotalTax, "") + "," + Format(TesuryoTotalTax, "") + "," + Format(SeikyuTotalTax, "") + ","

            InsertSQL2 += "'" + _db.Escape(strPayment) + "','" + _db.Escape(strReply) + "',"
            InsertSQL2 += "'" + _db.Escape(strShopPost) + "','" + _db.Escape(strShopAdress) + "','" + _db.Escape(strShopName) + "','" + _db.Escape(strShopTel) + "',"
            InsertSQL2 += "'" + _db.Escape(strShipping) + "','" + Mid(strIDList, 2) + "','" + _db.Escape(strSeikyuTel) + "'," + Format(SeikyuCount, "") + ","
            InsertSQL2 += "'" + _db.Escape(shopid) + "'," + Format(PointUseTotalTax, "") + ",'" + _db.Escape(strSoufTransfer) + "','" + StrSZEIRATE + "'"
            '-----------------------------------
            '軽減分のカラムへ値をセット
            '軽減区分1
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(0).ToString
            '軽減区分2
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(1).ToString
            '軽減区分3
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(2).ToString
            '軽減区分4
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(3).ToString
            '軽減区分5
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(4).ToString
            '軽減区分6
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(5).ToString
            '軽減区分7
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(6).ToString
            '軽減区分8
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(7).ToString
            '軽減区分9
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(8).ToString
            '軽減区分10
            InsertSQL2 = InsertSQL2 + "," + ReducedKbnArray(9).ToString
            '軽減適用税率１
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1.ToString
            '軽減適用税率対象金額１
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Kin.ToString
            '軽減適用税率消費税額１
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate1Zei.ToString
            '軽減適用税率２
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2.ToString
            '軽減適用税率対象金額２
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Kin.ToString
            '軽減適用税率消費税額２
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate2Zei.ToString
            '軽減適用税率３
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3.ToString
            '軽減適用税率対象金額３
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Kin.ToString
            '軽減適用税率消費税額３
            InsertSQL2 = InsertSQL2 + "," + MaxSyusinZeirate3Zei.ToString
            InsertSQL2 = InsertSQL2 + ",'" + _db.Escape(strSeikyuDate) + "'"
            '-----------------------------------
            InsertSQL2 += ")"

            _db.Execute(InsertSQL1 + InsertSQL2)

        End If

        ' This is the only return statement, so a call that finishes always returns True.
        Return True

    End Function

End Class
