Imports System.IO
Imports System.Text
Imports Microsoft.VisualBasic.FileIO
Imports Newtonsoft.Json.Linq
Imports PeltaTor
Imports Tortevex.Tsuhan.Common
Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' Marketplace order imports: each file is read with the program's header reader and written through
''' ChumonSQL with the importer windows' column lists, as their ImportData does (the windows' own loops are
''' WPF code). Each file holds two orders, the first with two lines, and ends in a malformed row.
''' The RMS test points the settings file (XDG_CONFIG_HOME) at a folder of its own, so these run alone.
''' </summary>
<Collection("Settings file")>
Public Class ImportsTests

    ''' <summary>
    ''' Code page 932 (Shift_JIS). Every test file is written and read with it, as the importers
    ''' read theirs.
    ''' </summary>
    Private Shared ReadOnly Sjis As Encoding = Encoding.GetEncoding(932)

    ''' <summary>
    ''' Orders come in two files, headers and lines, joined on the order ID. Each header row becomes
    ''' a CHUMON row plus one CHUMON_Z address. Each matching line becomes a CHUMON_D row numbered
    ''' from 1 within its order.
    ''' </summary>
    <Fact>
    Public Sub YahooOrderAndItemFilesBecomeOrders()
        ' The last row opens a quote it never closes, so reading the orders must throw on it, and
        ' malformedLast is True below.
        Dim orders As String = WriteFile("Order ID,Date,Bill Name,Total,Ship Name" & vbCrLf &
                                         "Y-1,2024/05/01,山田 太郎,3300,山田 花子" & vbCrLf &
                                         "Y-2,2024/5/2,鈴木 一郎,1000,鈴木 一郎" & vbCrLf &
                                         """Y-3,2024/05/03,broken" & vbCrLf)
        ' The line file has no malformed row, so it is read with malformedLast False.
        Dim items As String = WriteFile("Order ID,Line ID,Quantity,Product Code,Description,Unit Price,Line Sub Total" & vbCrLf &
                                        "Y-1,1,1,A-01,商品A,1100,1100" & vbCrLf &
                                        "Y-1,2,2,B-02,商品B,1100,2200" & vbCrLf &
                                        "Y-2,1,1,A-01,商品A,1000,1000" & vbCrLf)
        ' ParseHeader and ParseDetail read each file's header line and set the column indexes used
        ' below: the h fields for orders and the d fields for lines.
        Dim idx As New CSVIndexForYahoo
        idx.ParseHeader(orders)
        idx.ParseDetail(items)
        Assert.True(idx.IsHeaderValid AndAlso idx.IsDetailValid)

        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Lines are read once and filtered per order, so lines of one order need not be
            ' adjacent in the file.
            Dim itemRows As List(Of String()) = ReadCsv(items, False)
            For Each o As String() In ReadCsv(orders, True)
                ' The date is parsed and rewritten as yyyy/MM/dd, so a date given without leading
                ' zeros is stored padded. Only the named columns are set, and the rest keep
                ' whatever MakeInsertSQLParams left in them.
                Dim id As Integer = Insert(db, "CHUMON", ChumonSQL.YahooChumon, "ショップID", "S1", "電子決済受付No", o(idx.hOrderID),
                                           "受注日", CDate(o(idx.hDate)).ToString("yyyy/MM/dd"), "氏名", o(idx.hBillName), "請求額", StringLib.EmptyToZeroI(o(idx.hTotal)))
                Insert(db, "CHUMON_Z", ChumonSQL.YahooChumonZ, "ID", id, "SOUF_NO", 1, "SOUF_SIMEI", o(idx.hShipName))
                ' ITEM_NO restarts at 1 for each order.
                Dim no As Integer = 0
                For Each d As String() In itemRows.Where(Function(r) r(idx.dOrderID) = o(idx.hOrderID))
                    no += 1
                    Insert(db, "CHUMON_D", ChumonSQL.YahooChumonD, "ID", id, "ITEM_NO", no, "ITEM_ID", d(idx.dProductCode),
                           "ITEM_TANKA", StringLib.EmptyToZeroI(d(idx.dUnitPrice)), "ITEM_QTY", StringLib.EmptyToZeroD(d(idx.dQuantity)),
                           "ITEM_PRICE", StringLib.EmptyToZeroI(d(idx.dLineSubTotal)), "ITEM_DESTNO", 1)
                Next
            Next

            AssertOrders(db, "Y-1", "山田 太郎", 3300D, "山田 花子", "A-01", "B-02")
            ' Y-2's date was written without leading zeros in the file and must come back padded,
            ' after the reformat above.
            Assert.Equal("2024/05/02", db.Read("SELECT [受注日] FROM [CHUMON] WHERE [電子決済受付No] = 'Y-2'").Rows(0)(0).ToString())
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub ChumonTextColumnsAreDeclaredNVarchar()
        Dim sql As String = Nothing
        Dim params() As Database.Parameter = Nothing
        ChumonSQL.MakeInsertSQLParams("CHUMON", ChumonSQL.YahooChumon, sql, params)
        Dim simei As Integer = Array.IndexOf(ChumonSQL.YahooChumon, "氏名")
        Assert.Equal(Database.ParameterTypeKind.NVarchar, params(simei).Type)
        Assert.Equal(Database.ParameterTypeKind.Money, params(Array.IndexOf(ChumonSQL.YahooChumon, "請求額")).Type)

        ' A name in a Tinyint parameter cannot be converted, so the insert fails as on SQL Server Compact.
        params(simei).Type = Database.ParameterTypeKind.Tinyint
        params(simei).Value = "山田 太郎"
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' The failure must come from Execute, since changing Type and Value above did not
            ' throw.
            Assert.Throws(Of InvalidCastException)(Function() db.Execute(sql, params))
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub AmazonOrderReportBecomesOrders()
        Dim report As String = WriteFile("order-id" & vbTab & "purchase-date" & vbTab & "buyer-name" & vbTab & "sku" & vbTab & "quantity-purchased" & vbTab & "item-price" & vbTab & "recipient-name" & vbCrLf &
                                         "A-1" & vbTab & "2024-05-01T10:00:00+09:00" & vbTab & "山田 太郎" & vbTab & "A-01" & vbTab & "1" & vbTab & "1100" & vbTab & "山田 花子" & vbCrLf &
                                         "A-1" & vbTab & "2024-05-01T10:00:00+09:00" & vbTab & "山田 太郎" & vbTab & "B-02" & vbTab & "2" & vbTab & "2200" & vbTab & "山田 花子" & vbCrLf &
                                         "A-2" & vbTab & "2024-05-02T10:00:00+09:00" & vbTab & "鈴木 一郎" & vbTab & "A-01" & vbTab & "1" & vbTab & "1000" & vbTab & "鈴木 一郎" & vbCrLf &
                                         "A-3" & vbTab & "2024-05-03" & vbCrLf)
        ' Read as plain lines and split on tabs only, since the report has no quoting.
        Dim lines As String() = File.ReadAllLines(report, Sjis)
        Dim idx As New TSVIndexForAmazon
        ' Only the first line is the header, so the rows start from the second.
        idx.Parse(lines(0))
        Assert.True(idx.IsValid)
        Dim rows As List(Of String()) = lines.Skip(1).Select(Function(l) l.Split(ControlChars.Tab)).ToList()
        ' The importer reads every column of a row; the short last row throws and the import rolls back.
        Assert.Throws(Of IndexOutOfRangeException)(Function() rows.Last()(idx.sku))
        ' The short row is dropped after the check, so only complete orders are written.
        rows.RemoveAt(rows.Count - 1)

        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Distinct keeps first-seen order, so A-1 is inserted before A-2.
            For Each orderNo As String In rows.Select(Function(r) r(idx.order_id)).Distinct()
                Dim lineRows As List(Of String()) = rows.Where(Function(r) r(idx.order_id) = orderNo).ToList()
                Dim o As String() = lineRows(0)
                ' purchase-date carries a time and an offset. Its first ten characters are the
                ' date, and hyphens become slashes for 受注日.
                Dim id As Integer = Insert(db, "CHUMON", ChumonSQL.AmazonChumon, "ショップID", "S1", "電子決済受付No", orderNo,
                                           "受注日", o(idx.purchase_date).Substring(0, 10).Replace("-", "/"), "氏名", o(idx.buyer_name),
                                           "請求額", lineRows.Sum(Function(r) StringLib.EmptyToZeroD(r(idx.item_price))), "入金額", 0)
                Insert(db, "CHUMON_Z", ChumonSQL.AmazonChumonZ, "ID", id, "SOUF_NO", 1, "SOUF_SIMEI", o(idx.recipient_name))
                For no As Integer = 1 To lineRows.Count
                    Dim d As String() = lineRows(no - 1)
                    Dim qty As Decimal = StringLib.EmptyToZeroD(d(idx.quantity_purchased))
                    Dim price As Decimal = StringLib.EmptyToZeroD(d(idx.item_price))
                    ' item-price is the line total, so the unit price is price / qty, 2200 / 2 =
                    ' 1100 for B-02. A quantity of 0 makes this Decimal division throw.
                    Insert(db, "CHUMON_D", ChumonSQL.AmazonChumonD, "ID", id, "ITEM_NO", no, "ITEM_ID", d(idx.sku),
                           "ITEM_TANKA", price / qty, "ITEM_QTY", qty, "ITEM_PRICE", price, "ITEM_DESTNO", 1)
                Next
            Next

            AssertOrders(db, "A-1", "山田 太郎", 3300D, "山田 花子", "A-01", "B-02")
            ' With 入金消込 off the importer writes 入金額 0 and leaves 入金日 NULL.
            Dim nyukin As DataRow = db.Read("SELECT [入金日], [入金額] FROM [CHUMON] WHERE [電子決済受付No] = 'A-1'").Rows(0)
            Assert.True(IsDBNull(nyukin(0)))
            Assert.Equal(0D, CDec(nyukin(1)))
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub RakutenOrderCsvBecomesOrdersWithTaxRows()
        ' The last row opens a quote it never closes, so ReadCsv expects it to throw.
        Dim csv As String = WriteFile("受注番号,注文日,注文者名字,注文者名前,送付先名字,送付先名前,商品番号,単価,個数,請求金額" & vbCrLf &
                                      "R-1,2024-05-01,山田,太郎,山田,花子,A-01,1100,1,3300" & vbCrLf &
                                      "R-1,2024-05-01,山田,太郎,山田,花子,B-02,1100,2,3300" & vbCrLf &
                                      "R-2,2024-05-02,鈴木,一郎,鈴木,一郎,A-01,1000,1,1000" & vbCrLf &
                                      "R-3,2024-05-03,""broken" & vbCrLf)
        Dim idx As New CSVIndexForRakuten
        idx.Parse(csv)
        Assert.True(idx.IsValid)

        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            Dim rows As List(Of String()) = ReadCsv(csv, True)
            For Each orderNo As String In rows.Select(Function(r) r(idx.orderno)).Distinct()
                ' Every row with this order number is a line of the order, and the first one
                ' supplies the order fields.
                Dim lineRows As List(Of String()) = rows.Where(Function(r) r(idx.orderno) = orderNo).ToList()
                Dim o As String() = lineRows(0)
                Dim id As Integer = Insert(db, "CHUMON", ChumonSQL.RakutenChumon, "ショップID", "S1", "電子決済受付No", orderNo,
                                           "受注日", o(idx.orderdate).Replace("-", "/"), "氏名", o(idx.simei_myoji) & "　" & o(idx.simei_namae),
                                           "請求額", StringLib.EmptyToZeroD(o(idx.seigaku)), "消費税", 0)
                Insert(db, "CHUMON_Z", ChumonSQL.RakutenChumonZ, "ID", id, "SOUF_NO", 1, "SOUF_SIMEI", o(idx.zsimei_myoji) & "　" & o(idx.zsimei_namae))
                For no As Integer = 1 To lineRows.Count
                    Dim d As String() = lineRows(no - 1)
                    Dim tanka As Decimal = StringLib.EmptyToZeroD(d(idx.item_tanka))
                    Dim qty As Decimal = StringLib.EmptyToZeroD(d(idx.item_qty))
                    ' ITEM_PRICE is unit price times quantity, 1100 × 2 = 2200 for B-02. ITEM_TAX
                    ' 2 with REDUCEDKBN 0 and TAXRATE 10 marks each line as tax-included at 10 %,
                    ' the same codes the CalcChumonT test uses.
                    Insert(db, "CHUMON_D", ChumonSQL.RakutenChumonD, "ID", id, "ITEM_NO", no, "ITEM_ID", d(idx.item_no), "ITEM_TANKA", tanka,
                           "ITEM_QTY", qty, "ITEM_PRICE", tanka * qty, "ITEM_TAX", 2, "ITEM_DESTNO", 1, "REDUCEDKBN", 0, "TAXRATE", 10)
                Next
                ' All of 請求額 goes to slot 1 at 10 %. Slot 2 keeps the 8 % rate with no amount and
                ' slot 3 is empty, so R-2's row holds 1000 in ZEIRATE1KIN.
                Insert(db, "CHUMON_T", ChumonSQL.RakutenChumonT, "ID", id, "ZEIRATE1", 10, "ZEIRATE1KIN", StringLib.EmptyToZeroD(o(idx.seigaku)),
                       "ZEIRATE2", 8, "ZEIRATE2KIN", 0, "ZEIRATE3", 0, "ZEIRATE3KIN", 0)
            Next

            AssertOrders(db, "R-1", "山田　太郎", 3300D, "山田　花子", "A-01", "B-02")
            ' Ordering by the joined order number puts R-1 in row 0 and R-2 in row 1 whatever
            ' their IDs.
            Dim t As DataTable = db.Read("SELECT [T].[ZEIRATE1], [T].[ZEIRATE1KIN] FROM [CHUMON_T] AS [T] INNER JOIN [CHUMON] AS [C] ON [C].[ID] = [T].[ID] ORDER BY [C].[電子決済受付No]")
            Assert.Equal(2, t.Rows.Count)
            Assert.Equal(10D, CDec(t.Rows(0)(0)))
            Assert.Equal(1000, CInt(t.Rows(1)(1)))
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub WowmaOrderCsvBecomesOrders()
        Dim csv As String = WriteFile("orderId,orderDate,ordererName,senderName,itemCode,itemName,itemPrice,unit,requestPrice" & vbCrLf &
                                      "W-1,2024/05/01 10:00,山田 太郎,山田 花子,A-01,商品A,1100,1,3300" & vbCrLf &
                                      "W-1,2024/05/01 10:00,山田 太郎,山田 花子,B-02,商品B,1100,2,3300" & vbCrLf &
                                      "W-2,2024/05/02 11:00,鈴木 一郎,鈴木 一郎,A-01,商品A,1000,1,1000" & vbCrLf &
                                      """W-3,broken" & vbCrLf)
        Dim idx As New CSVIndexForWowma
        idx.Parse(csv)
        Assert.True(idx.IsValid)

        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            Dim id As Integer = 0
            Dim no As Integer = 0
            Dim prevOrderNo As String = Nothing
            For Each r As String() In ReadCsv(csv, True)
                ' prevOrderNo starts as Nothing, which VB's <> compares as an empty string, so the
                ' first row with a non-empty ID starts the first order.
                If r(idx.OrderId) <> prevOrderNo Then
                    prevOrderNo = r(idx.OrderId)
                    id = Insert(db, "CHUMON", ChumonSQL.YahooChumon, "ショップID", "S1", "電子決済受付No", r(idx.OrderId),
                                "受注日", CDate(r(idx.OrderDate)).ToString("yyyy/MM/dd"), "氏名", r(idx.OrdererName), "請求額", StringLib.EmptyToZeroD(r(idx.RequestPrice)))
                    Insert(db, "CHUMON_Z", ChumonSQL.YahooChumonZ, "ID", id, "SOUF_NO", 1, "SOUF_SIMEI", r(idx.SenderName))
                    ' ITEM_NO restarts for each new order.
                    no = 0
                End If
                no += 1
                ' ITEM_PRICE is itemPrice × unit, 1100 × 2 = 2200 for W-1's second line.
                Insert(db, "CHUMON_D", ChumonSQL.YahooChumonD, "ID", id, "ITEM_NO", no, "ITEM_ID", r(idx.ItemCode), "ITEM_TANKA", StringLib.EmptyToZeroD(r(idx.ItemPrice)),
                       "ITEM_QTY", StringLib.EmptyToZeroD(r(idx.Unit)), "ITEM_PRICE", StringLib.EmptyToZeroD(r(idx.ItemPrice)) * StringLib.EmptyToZeroD(r(idx.Unit)), "ITEM_DESTNO", 1)
            Next

            AssertOrders(db, "W-1", "山田 太郎", 3300D, "山田 花子", "A-01", "B-02")
        Finally
            db.Disconnect()
        End Try
    End Sub

    <Fact>
    Public Sub EmptyFilesLeaveTheHeaderIndexesInvalid()
        Dim empty As String = WriteFile(String.Empty)
        Dim rakuten As New CSVIndexForRakuten
        rakuten.Parse(empty)
        Assert.False(rakuten.IsValid)
        Dim wowma As New CSVIndexForWowma
        wowma.Parse(empty)
        Assert.False(wowma.IsValid)
        Dim yahoo As New CSVIndexForYahoo
        yahoo.ParseHeader(empty)
        yahoo.ParseDetail(empty)
        Assert.False(yahoo.IsHeaderValid OrElse yahoo.IsDetailValid)
        Dim amazon As New TSVIndexForAmazon
        Using reader As New StreamReader(empty, Sjis)
            ' ReadLine on an empty file returns Nothing, and Parse is expected to take that and
            ' leave IsValid False.
            amazon.Parse(reader.ReadLine())
        End Using
        Assert.False(amazon.IsValid)
        File.Delete(empty)
    End Sub

    ''' <summary>
    ''' searchOrder and getOrder through RMS/*.vb against the loopback stand-in the settings point at, then
    ''' updateOrderShipping with the order's basket, recorded by the stand-in; an unknown order number comes
    ''' back as an ERROR message (the importer then stops). HTTP errors go through Common.CheckWebException,
    ''' which refers to the WPF MessageBoxEx and so cannot run under Mono.
    ''' </summary>
    <Fact>
    Public Sub RmsApiSearchGetAndUpdateShipping()
        Dim dir As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim ordersFile As String = Path.Combine(dir, "orders.json")
        ' Order dates are built from today, so R-1 and R-2 fall inside the seven-day search window
        ' and R-3 lies far outside it.
        Dim today As String = Date.Today.ToString("yyyy-MM-dd")
        ' R-2 fails the progress condition (300, not 100) and R-3 fails the date condition, so
        ' only R-1 should be found. R-1's single package has basketId 11.
        File.WriteAllText(ordersFile, "{""orders"": [" &
            "{""orderNumber"": ""R-1"", ""orderProgress"": ""100"", ""orderType"": ""1"", ""orderDatetime"": """ & today & "T09:00:00+0900""," &
            " ""OrdererModel"": {""familyName"": ""山田"", ""firstName"": ""太郎""}, ""PackageModelList"": [{""basketId"": ""11"", ""ShippingModelList"": []}]}," &
            "{""orderNumber"": ""R-2"", ""orderProgress"": ""300"", ""orderDatetime"": """ & today & "T10:00:00+0900""}," &
            "{""orderNumber"": ""R-3"", ""orderProgress"": ""100"", ""orderDatetime"": ""2000-01-01T10:00:00+0900""}]}", New UTF8Encoding(False))

        Dim configHome As String = Environment.GetEnvironmentVariable("XDG_CONFIG_HOME")
        ' The settings file is found under XDG_CONFIG_HOME, so the URL written below lands in this
        ' test's folder and is deleted with it.
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", dir)
        Try
            Using server As New RmsApi.RmsApiServer(ordersFile)
                ' The RMS classes read the API base URL from this setting, which points them at
                ' the local server.
                CommonClass.SetSettingValue(Setting.REGKEY.RegNoSelect, server.BaseUrl, RMS.Constant.RMS_API_URL_KEY)
                Dim com As New RMS.Common With {.ServiceSecret = "secret", .LicenseKey = "key"}

                Dim requests As New List(Of String)
                Dim search As New RMS.SerchOrder(com)
                search.OrderProgress.Add(100)
                search.FromDate = Date.Today.AddDays(-7)
                search.ToDate = Date.Today
                ' Each request is passed to this callback as text. The Authorization header must
                ' show as ***, so the secret and key never appear in it.
                search.OutputRequestFunc = Sub(request As String) requests.Add(request)
                Dim found As RMS.Response.SearchOrderResponse = search.Execute()
                Assert.True(found.MessageModelList(0).IsValid())
                Assert.Equal({"R-1"}, found.orderNumberList.ToArray())
                Assert.Contains("Authorization: ***", requests(0))

                Dim getOrder As New RMS.GetOrder(com)
                ' The order numbers found by the search feed the get request.
                getOrder.OrderNumberList.AddRange(found.orderNumberList)
                Dim order As RMS.Response.OrderModel = getOrder.Execute().OrderModelList.Single()
                Assert.Equal("山田", order.OrdererModel.familyName)

                ' ShippingDate is expected back as yyyy-MM-dd in the recorded shippingDate.
                Dim update As New RMS.UpdateOrderShipping(com) With {.OrderNo = order.orderNumber, .ShippingDate = #5/3/2024#}
                ' Key 11 is the basketId of R-1's only package, which ties this delivery to that
                ' basket. MakeBasketList builds the basket list from the fetched order.
                update.DeliveryInfo.Add(11, New RMS.UpdateOrderShipping.DeliveryInfoClass With {.DeliveryCompany = "1001", .DeliveryCompanyName = "ヤマト運輸", .ShippingNumber = "1234-5678"})
                ' A successful update answers with a message containing INFO.
                Assert.Contains("INFO", update.Execute(update.MakeBasketList(order)))
                Dim recorded As JObject = JObject.Parse(File.ReadAllText(ordersFile))
                ' The server records each update under "updates". The first basket's first
                ' shipping entry holds the values sent.
                Dim shipping As JToken = recorded("updates")(0)("BasketidModelList")(0)("ShippingModelList")(0)
                Assert.Equal("R-1", CStr(recorded("updates")(0)("orderNumber")))
                Assert.Equal("1234-5678", CStr(shipping("shippingNumber")))
                Assert.Equal("2024-05-03", CStr(shipping("shippingDate")))

                getOrder.OrderNumberList.Clear()
                getOrder.OrderNumberList.Add("R-9")
                ' An unknown order number comes back as a message whose IsValid is False, not as
                ' an exception.
                Assert.False(getOrder.Execute().MessageModelList(0).IsValid())
            End Using
        Finally
            Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", configHome)
            ' Runs after the server's Using block has closed, so the orders file is no longer in
            ' use.
            Directory.Delete(dir, True)
        End Try
    End Sub

    Private Shared Function WriteFile(text As String) As String
        ' Each call writes a new GUID-named .csv in the temp folder as CP932. Only the empty-file
        ' test deletes its file.
        Dim file As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")
        IO.File.WriteAllText(file, text, Sjis)
        Return file
    End Function

    ''' <summary>
    ''' The data rows, read as the importers read them (CP932, quoted fields). When malformedLast, the last
    ''' row must throw, as it does in the importer, which then rolls the whole import back.
    ''' </summary>
    Private Shared Function ReadCsv(file As String, malformedLast As Boolean) As List(Of String())
        Dim rows As New List(Of String())
        ' TextFieldParser splits on commas while keeping quoted fields whole. A quote left open
        ' raises MalformedLineException.
        Using p As New TextFieldParser(file, Sjis)
            p.TextFieldType = FieldType.Delimited
            p.Delimiters = {","}
            p.HasFieldsEnclosedInQuotes = True
            ' Spaces inside fields are kept, since names contain them.
            p.TrimWhiteSpace = False
            ' The first ReadFields skips the header row, which the index classes parsed on their
            ' own.
            p.ReadFields()
            Dim readAll As Action = Sub()
                                        While Not p.EndOfData
                                            rows.Add(p.ReadFields())
                                        End While
                                    End Sub
            ' Rows read before the exception stay in rows, so the caller gets every well-formed
            ' row even when the last one throws.
            If malformedLast Then
                Assert.Throws(Of MalformedLineException)(readAll)
            Else
                readAll()
            End If
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Builds the INSERT the importers build for table (ChumonSQL), sets the named columns as the importers
    ''' set their parameters, runs it and, for CHUMON, returns the new ID (the importers' GetNewId).
    ''' </summary>
    Friend Shared Function Insert(db As Database, table As String, columns As String(), ParamArray values() As Object) As Integer
        Dim sql As String = Nothing
        Dim params() As Database.Parameter = Nothing
        ChumonSQL.MakeInsertSQLParams(table, columns, sql, params)
        ' values alternates column name and value. Each name is looked up in columns, and a name
        ' missing from the list gives index -1, so params(-1) throws IndexOutOfRangeException.
        For i As Integer = 0 To values.Length - 1 Step 2
            params(Array.IndexOf(columns, values(i))).Value = values(i + 1)
        Next
        db.Execute(sql, params)
        ' Only CHUMON rows need their ID returned, to link the CHUMON_Z, CHUMON_D and CHUMON_T
        ' rows. Other tables return 0.
        If table <> "CHUMON" Then Return 0
        ' @@IDENTITY is the last identity value made on this connection, here the CHUMON row just
        ' inserted.
        Return CInt(db.Read("SELECT @@IDENTITY").Rows(0)(0))
    End Function

    ''' <summary>Two orders, the first (firstOrderNo) with two lines and one address.</summary>
    Private Shared Sub AssertOrders(db As Database, firstOrderNo As String, simei As String, seigaku As Decimal, soufSimei As String, ParamArray itemIds() As String)
        ' Each import writes exactly two orders, since the malformed third row never reaches the
        ' database.
        Assert.Equal(2, CInt(db.Read("SELECT COUNT(*) FROM [CHUMON]").Rows(0)(0)))
        Dim c As DataRow = db.Read("SELECT * FROM [CHUMON] WHERE [電子決済受付No] = '" & firstOrderNo & "'").Rows(0)
        Assert.Equal("S1", c("ショップID").ToString())
        Assert.Equal(simei, c("氏名").ToString())
        Assert.Equal(seigaku, CDec(c("請求額")))
        ' 受注日 is compared as text, so each importer must store it as yyyy/MM/dd.
        Assert.Equal("2024/05/01", c("受注日").ToString())
        Dim id As Integer = CInt(c("ID"))
        Assert.Equal(soufSimei, db.Read("SELECT [SOUF_SIMEI] FROM [CHUMON_Z] WHERE [ID] = " & id & " AND [SOUF_NO] = 1").Rows(0)(0).ToString())
        Dim lines As DataTable = db.Read("SELECT [ITEM_ID], [ITEM_QTY], [ITEM_PRICE], [ITEM_DESTNO] FROM [CHUMON_D] WHERE [ID] = " & id & " ORDER BY [ITEM_NO]")
        ' The item IDs in ITEM_NO order must equal itemIds, which checks both the numbering and
        ' that both lines went to the first order.
        Assert.Equal(itemIds, lines.Rows.Cast(Of DataRow)().Select(Function(r) r("ITEM_ID").ToString()).ToArray())
        ' In every test file the second line has quantity 2 and line price 2200.
        Assert.Equal(2D, CDec(lines.Rows(1)("ITEM_QTY")))
        Assert.Equal(2200D, CDec(lines.Rows(1)("ITEM_PRICE")))
        Assert.Equal(1, CInt(lines.Rows(1)("ITEM_DESTNO")))
        ' Three lines across both orders: two for the first and one for the second.
        Assert.Equal(3, CInt(db.Read("SELECT COUNT(*) FROM [CHUMON_D]").Rows(0)(0)))
    End Sub

End Class

''' <summary>Test classes that change where the settings file lives run apart from all others.</summary>
<CollectionDefinition("Settings file", DisableParallelization:=True)>
Public Class SettingsFileCollection
End Class
