Imports System.IO
Imports System.Text
Imports Tortevex.Tsuhan.Data
Imports Tortevex.Tsuhan.Siwake
Imports Xunit

''' <summary>
''' SiwakeProc.Execute on a database made from the schema, set up the way MailRecv sets it from a
''' SIWAKE row: the FIELD rows of the format, then the unsorted MAILDATA rows.
''' </summary>
Public Class SiwakeProcTests
    Implements IDisposable

    ''' <summary>
    ''' FMT is the format name that AddField and Run use unless a test passes another one.
    ''' </summary>
    Private Const FMT As String = "TEST"
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own schema-built database
    ''' and its own CSV path. Dispose closes the connection and removes the CSV.
    ''' </summary>
    Private ReadOnly _db As Database = TestDatabase.CreateDatabase()
    Private ReadOnly _csvPath As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".csv")

    Public Sub Dispose() Implements IDisposable.Dispose
        _db.Disconnect()
        If File.Exists(_csvPath) Then File.Delete(_csvPath)
    End Sub

    <Theory>
    <InlineData(0, "=", "住所", "氏名", "", "住所=東京都" & vbCrLf & "千代田区" & vbCrLf & "氏名=山田太郎" & vbCrLf)>
    <InlineData(8, "", "住所", "氏名", "", "住所" & vbTab & "東京都" & vbCrLf & "千代田区" & vbCrLf & "氏名" & vbTab & "山田太郎" & vbCrLf)>
    <InlineData(7, "", "住所", "氏名", "", "ご注文です" & vbCrLf & "【住所】" & vbCrLf & "東京都" & vbCrLf & "千代田区" & vbCrLf & "【氏名】山田太郎" & vbCrLf)>
    <InlineData(10, "", "ご住所：", "お名前：", "", "ご住所：東京都" & vbCrLf & "千代田区" & vbCrLf & "お名前：山田太郎" & vbCrLf)>
    <InlineData(11, "", "住所", "氏名", "ご住所：<@住所@>" & vbCrLf & "お名前：<@氏名@>様",
        "ご注文ありがとうございます。" & vbCrLf & "ご住所：東京都" & vbCrLf & "千代田区" & vbCrLf & "お名前：山田太郎様" & vbCrLf)>
    Public Sub SortsEachLineFormatIntoChumon(siwakeType As Byte, splitChar As String, addrLabel As String, nameLabel As String, kartItem As String, body As String)
        ' multiline:=1 lets the address field take the following unlabelled line. The two lines
        ' are joined with CRLF, as the assertion on 住所 expects.
        AddField(1, addrLabel, "住所", multiline:=1)
        AddField(2, nameLabel, "氏名")
        ' The id is kept so the mail's JRNL_FLG can be checked after sorting.
        Dim mailId As String = AddMail("ご注文", body)

        Dim sp As SiwakeProc = Run(siwakeType, splitChar, kartItem)

        Assert.Equal(1, sp.RecordCount)
        Dim row As DataRow = _db.Read("SELECT * FROM [CHUMON]").Rows.Cast(Of DataRow).Single()
        Assert.Equal("山田太郎", row("氏名").ToString())
        Assert.Equal("東京都" & vbCrLf & "千代田区", row("住所").ToString())
        ' JRNL_FLG "1" marks the mail as sorted. Other tests show "0" left on mails that were not
        ' sorted or were rolled back.
        Assert.Equal("1", _db.Read("SELECT [JRNL_FLG] FROM [MAILDATA] WHERE [ID] = '" & mailId & "'").Rows(0)(0).ToString())
    End Sub

    <Fact>
    Public Sub RepeatedItemAndDestinationLabelsFillChumonDAndChumonZ()
        ' Fields with otherTable go to the item table CHUMON_D or the destination table CHUMON_Z
        ' instead of CHUMON. itemType 2 marks a numeric value.
        AddField(1, "氏名", "氏名")
        AddField(2, "商品コード", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(3, "商品名", "ITEM_MEI", otherTable:="CHUMON_D")
        AddField(4, "数量", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddField(5, "お届け先", "SOUF_SIMEI", otherTable:="CHUMON_Z")
        ' A second 商品名 label with no code of its own starts a new item. The full-width "２個" is
        ' meant to be read as quantity 2.
        AddMail("ご注文", "氏名=山田太郎" & vbCrLf &
                "商品コード=A1" & vbCrLf & "商品名=お茶" & vbCrLf & "数量=２個" & vbCrLf &
                "商品名=おまけ" & vbCrLf &
                "お届け先=山田花子" & vbCrLf)

        Run(0, "=")

        Dim id As String = _db.Read("SELECT [ID] FROM [CHUMON]").Rows(0)(0).ToString()
        ' CHUMON.ID is numeric, so it is concatenated into the query without quotes to select the
        ' order's items.
        Dim items As DataRowCollection = _db.Read("SELECT * FROM [CHUMON_D] WHERE [ID] = " & id & " ORDER BY [ITEM_NO]").Rows
        Assert.Equal(2, items.Count)
        ' The expected values are ITEM_NO, ITEM_ID, ITEM_MEI, quantity and ITEM_DESTNO. "２個" is
        ' stored as 2, which shows that full-width digits are converted and the unit is dropped.
        Assert.Equal({"1", "A1", "お茶", "2", "1"}, ItemValues(items(0)))
        ' An item without a code gets '0000', and items before any destination get destination 1.
        Assert.Equal({"2", "0000", "おまけ", "", "1"}, ItemValues(items(1)))
        ' The destination label produces exactly one CHUMON_Z row, numbered 1.
        Dim dest As DataRow = _db.Read("SELECT * FROM [CHUMON_Z] WHERE [ID] = " & id).Rows.Cast(Of DataRow).Single()
        Assert.Equal({"1", "山田花子"}, {dest("SOUF_NO").ToString(), dest("SOUF_SIMEI").ToString()})
    End Sub

    <Fact>
    Public Sub FreelineItemKeepsItsContinuationLines()
        ' In the label-prefix format a multiline item name takes the unlabelled next line. This
        ' continues until the next label, 数量：, ends it.
        AddField(1, "お名前：", "氏名")
        AddField(2, "商品名：", "ITEM_MEI", multiline:=1, otherTable:="CHUMON_D")
        AddField(3, "数量：", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddMail("ご注文", "お名前：山田太郎" & vbCrLf & "商品名：お茶" & vbCrLf & "緑茶 100g" & vbCrLf & "数量：2" & vbCrLf)

        Run(10, "")

        Dim item As DataRow = _db.Read("SELECT * FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"お茶" & vbCrLf & "緑茶 100g", "2"}, {item("ITEM_MEI").ToString(), Number(item("ITEM_QTY"))})
    End Sub

    <Fact>
    Public Sub PatternMatchesBecomeNumberedItems()
        AddField(1, "お名前：", "氏名")
        AddField(2, "商品", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(3, "数", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddMail("ご注文", "お名前：山田太郎" & vbCrLf & "A1 x 2" & vbCrLf & "B2 x 3" & vbCrLf)

        ' The third argument is the pattern. Each body line that matches "<@商品@> x <@数@>" becomes
        ' an item numbered in mail order, and お名前： is still read by its label.
        Run(10, "", "<@商品@> x <@数@>")

        Assert.Equal("山田太郎", _db.Read("SELECT [氏名] FROM [CHUMON]").Rows(0)(0).ToString())
        Dim items As DataRowCollection = _db.Read("SELECT * FROM [CHUMON_D] ORDER BY [ITEM_NO]").Rows
        Assert.Equal(2, items.Count)
        Assert.Equal({"1", "A1", "2"}, {items(0)("ITEM_NO").ToString(), items(0)("ITEM_ID").ToString(), Number(items(0)("ITEM_QTY"))})
        Assert.Equal({"2", "B2", "3"}, {items(1)("ITEM_NO").ToString(), items(1)("ITEM_ID").ToString(), Number(items(1)("ITEM_QTY"))})
    End Sub

    <Fact>
    Public Sub FreeBodyLabelMentionedEarlierStillFillsEveryItem()
        AddField(1, "氏名", "氏名")
        AddField(2, "カナ", "氏名カナ")
        ' The first line contains the template's label text but not the rest of the line. The
        ' values must come from the second line, which matches the whole template line.
        AddMail("ご注文", "お名前：の欄をご確認ください" & vbCrLf & "お名前：山田太郎 (ヤマダタロウ)" & vbCrLf)

        Run(11, "", "お名前：<@氏名@> (<@カナ@>)")

        Dim row As DataRow = _db.Read("SELECT * FROM [CHUMON]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"山田太郎", "ヤマダタロウ"}, {row("氏名").ToString(), row("氏名カナ").ToString()})
    End Sub

    ''' <summary>
    ''' The block is preceded by two fixed lines, one line or nothing. This checks that the LOOP
    ''' block is found whether or not template text comes before it.
    ''' </summary>
    <Theory>
    <InlineData("ご注文ありがとうございます。" & vbCrLf & "ご注文商品" & vbCrLf)>
    <InlineData("ご注文商品" & vbCrLf)>
    <InlineData("")>
    Public Sub FreeBodyRepeatBlockBecomesNumberedItems(linesBeforeBlock As String)
        AddField(1, "氏名", "氏名")
        AddField(2, "商品", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(3, "数", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        ' The repeated lines come before the お名前 line, so the template has to resume matching
        ' after the block ends.
        AddMail("ご注文", linesBeforeBlock & "A1 x 2" & vbCrLf & "B2 x 3" & vbCrLf & "お名前：山田太郎" & vbCrLf)

        Run(11, "", linesBeforeBlock & "<!LOOP>" & vbCrLf & "<@商品@> x <@数@>" & vbCrLf & "<!END_LOOP>" & vbCrLf & "お名前：<@氏名@>")

        ' Single also proves that the two item lines produce one order, not one per item.
        Assert.Equal("山田太郎", _db.Read("SELECT [氏名] FROM [CHUMON]").Rows.Cast(Of DataRow).Single()(0).ToString())
        Dim items As DataRowCollection = _db.Read("SELECT * FROM [CHUMON_D] ORDER BY [ITEM_NO]").Rows
        Assert.Equal(2, items.Count)
        Assert.Equal({"1", "A1", "2"}, {items(0)("ITEM_NO").ToString(), items(0)("ITEM_ID").ToString(), Number(items(0)("ITEM_QTY"))})
        Assert.Equal({"2", "B2", "3"}, {items(1)("ITEM_NO").ToString(), items(1)("ITEM_ID").ToString(), Number(items(1)("ITEM_QTY"))})
    End Sub

    <Fact>
    Public Sub FreeBodyPatternOfARepeatBlockAloneFillsItsItems()
        ' The third field has no tag in the template, and the template has only fixed lines plus
        ' the repeat block. Items must still be filled.
        AddField(1, "商品", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(2, "数", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddField(3, "#SUBJECT", "意見")
        AddMail("ご注文", "ご注文ありがとうございます。" & vbCrLf & "ご注文商品" & vbCrLf & "A1 x 2" & vbCrLf & "B2 x 3" & vbCrLf)

        Run(11, "", "ご注文ありがとうございます。" & vbCrLf & "ご注文商品" & vbCrLf & "<!LOOP>" & vbCrLf & "<@商品@> x <@数@>" & vbCrLf & "<!END_LOOP>")

        Dim items As DataRowCollection = _db.Read("SELECT * FROM [CHUMON_D] ORDER BY [ITEM_NO]").Rows
        Assert.Equal({"A1", "2", "B2", "3"}, {items(0)("ITEM_ID").ToString(), Number(items(0)("ITEM_QTY")), items(1)("ITEM_ID").ToString(), Number(items(1)("ITEM_QTY"))})
    End Sub

    ''' <summary>
    ''' The mail has only the first three of the five template lines. Execute must throw "仕訳エラー"
    ''' rather than store a partial order.
    ''' </summary>
    <Fact>
    Public Sub FreeBodyMailMissingItsLastFieldsIsReportedAndStaysUnsorted()
        AddField(1, "氏名", "氏名")
        AddField(2, "住所", "住所")
        AddField(3, "電話", "電話番号")
        AddField(4, "メール", "メールアドレス")
        AddField(5, "会社", "会社名")
        Dim mailId As String = AddMail("ご注文", "お名前：山田太郎" & vbCrLf & "ご住所：東京都" & vbCrLf & "お電話：03-1111-2222" & vbCrLf)

        ' With a transaction open, the RollBack below undoes anything Execute wrote before it
        ' threw.
        _db.Transaction = True
        ' Record.Exception captures the throw instead of failing the test. ex?.Message gives
        ' Nothing when nothing was thrown, so the assertion fails cleanly.
        Dim ex As Exception = Record.Exception(Sub() NewProc(FMT, 11, "", "お名前：<@氏名@>" & vbCrLf & "ご住所：<@住所@>" & vbCrLf & "お電話：<@電話@>" & vbCrLf &
                                                                 "メール：<@メール@>" & vbCrLf & "会社名：<@会社@>", Siwake.DBorCSVKind.Tsuhan, "CHUMON", Nothing).Execute())
        ' After rollback, no CHUMON row may remain, and the mail's flag must still read 0.
        _db.RollBack()

        Assert.Equal("仕訳エラー", ex?.Message)
        Assert.Equal(0, _db.Read("SELECT * FROM [CHUMON]").Rows.Count)
        Assert.Equal("0", _db.Read("SELECT [JRNL_FLG] FROM [MAILDATA] WHERE [ID] = '" & mailId & "'").Rows(0)(0).ToString())
    End Sub

    <Fact>
    Public Sub RakutenMailFillsOrderDestinationAndItems()
        AddField(1, "注文者", "氏名", multiline:=1)
        AddField(2, "郵便番号", "郵便番号")
        AddField(3, "住所", "住所")
        AddField(4, "電話番号", "電話番号")
        AddField(5, "合計", "請求額", itemType:=2)
        AddField(6, "送付先名前", "SOUF_SIMEI", otherTable:="CHUMON_Z")
        AddField(7, "商品ID", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(8, "商品名", "ITEM_MEI", otherTable:="CHUMON_D")
        AddField(9, "単価", "ITEM_TANKA", itemType:=2, otherTable:="CHUMON_D")
        AddField(10, "注文数量", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddMail("【楽天市場】注文確認", String.Join(vbCrLf, {
            "[受注番号] 123-456",
            "[注文者]",
            "  申込一郎(ﾓｳｼｺﾐ) 様",
            "  〒0101234 申込住所1234-1",
            "  (TEL)0312345678",
            "[送付先]",
            "  送付一郎(ｿｳﾌ) 様",
            "  〒0201234 送付住所5-6",
            "  (TEL)0398765432",
            "[商品]",
            "津通錠(TSU27065)",
            "価格 3000(円)x2(個)=6000(円)",
            New String("*"c, 69),
            "小計 6000(円)",
            "合計 6500(円)",
            New String("-"c, 69),
            ""}))

        ' Type 9 needs no split character. The labels are matched to the bracketed headings and
        ' fixed line shapes instead.
        Run(9, "")

        Dim order As DataRow = _db.Read("SELECT * FROM [CHUMON]").Rows(0)
        Assert.Equal({"申込一郎", "0101234", "申込住所1234-1", "0312345678", "6500"},
                     {order("氏名").ToString(), order("郵便番号").ToString(), order("住所").ToString(), order("電話番号").ToString(), Number(order("請求額"))})
        Assert.Equal("送付一郎", _db.Read("SELECT [SOUF_SIMEI] FROM [CHUMON_Z] WHERE [SOUF_NO] = 1").Rows(0)(0).ToString())
        Dim item As DataRow = _db.Read("SELECT * FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"1", "TSU27065", "津通錠", "3000", "2"}, {item("ITEM_NO").ToString(), item("ITEM_ID").ToString(), item("ITEM_MEI").ToString(), Number(item("ITEM_TANKA")), Number(item("ITEM_QTY"))})
    End Sub

    <Fact>
    Public Sub RakutenWrappingGetsItsOwnAmounts()
        AddField(1, "合計", "請求額", itemType:=2)
        AddField(2, "商品ID", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(3, "単価", "ITEM_TANKA", itemType:=2, otherTable:="CHUMON_D")
        AddField(4, "注文数量", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddMail("【楽天市場】注文確認", String.Join(vbCrLf, {
            "[受注番号] 123-456",
            "[送付先]",
            "  送付一郎(ｿｳﾌ) 様",
            "  〒0201234 送付住所5-6",
            "  (TEL)0398765432",
            "[商品]",
            "津通錠(TSU27065)",
            "価格 3000(円)x2(個)=6000(円)",
            "[ラッピング]",
            "(包装紙A)",
            "価格 300(円)x1(個)=300(円)",
            New String("*"c, 69),
            "小計 6300(円)",
            "合計 6300(円)",
            New String("-"c, 69),
            ""}))

        Run(9, "")

        Dim items As DataRowCollection = _db.Read("SELECT * FROM [CHUMON_D] ORDER BY [ITEM_NO]").Rows
        Assert.Equal(2, items.Count)
        Assert.Equal({"TSU27065", "3000", "2"}, {items(0)("ITEM_ID").ToString(), Number(items(0)("ITEM_TANKA")), Number(items(0)("ITEM_QTY"))})
        Assert.Equal({"ラッピング", "300", "1"}, {items(1)("ITEM_ID").ToString(), Number(items(1)("ITEM_TANKA")), Number(items(1)("ITEM_QTY"))})
    End Sub

    <Fact>
    Public Sub RakutenMailWithoutRecipientIsSorted()
        AddField(1, "合計", "請求額", itemType:=2)
        AddField(2, "商品ID", "ITEM_ID", otherTable:="CHUMON_D")
        AddMail("【楽天市場】注文確認", String.Join(vbCrLf, {
            "[受注番号] 123-456",
            "[商品]",
            "津通錠(TSU27065)",
            "価格 3000(円)x2(個)=6000(円)",
            New String("*"c, 69),
            "小計 6000(円)",
            "合計 6000(円)",
            New String("-"c, 69),
            ""}))

        Run(9, "")

        Assert.Equal("6000", Number(_db.Read("SELECT [請求額] FROM [CHUMON]").Rows.Cast(Of DataRow).Single()(0)))
        Assert.Equal("TSU27065", _db.Read("SELECT [ITEM_ID] FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()(0).ToString())
    End Sub

    <Fact>
    Public Sub WooCommerceMailFillsOrderDestinationAndItems()
        AddField(1, "受注日", "受注日")
        AddField(2, "氏名", "氏名")
        AddField(3, "メールアドレス", "メールアドレス")
        AddField(4, "請求額", "請求額", itemType:=2)
        AddField(5, "意見", "意見")
        AddField(6, "送付先氏名", "SOUF_SIMEI", otherTable:="CHUMON_Z")
        AddField(7, "送付先電話番号", "SOUF_TEL", otherTable:="CHUMON_Z")
        AddField(8, "商品名", "ITEM_MEI", otherTable:="CHUMON_D")
        AddField(9, "商品ID", "ITEM_ID", otherTable:="CHUMON_D")
        AddField(10, "注文数量", "ITEM_QTY", itemType:=2, otherTable:="CHUMON_D")
        AddField(11, "商品小計", "ITEM_PRICE", itemType:=2, otherTable:="CHUMON_D")
        AddField(12, "単価", "ITEM_TANKA", itemType:=2, otherTable:="CHUMON_D")
        AddMail("新しい注文", String.Join(vbCrLf, {
            "新しい注文:#1835",
            "[注文 #1835] (2018年10月14日 09:40)",
            "Tea (#T45) X 3 =",
            "1,500円",
            "小計:" & vbTab & "1,500円",
            "合計金額:" & vbTab & "2,000円(内消費税:148)",
            "請求先住所",
            "〒1000001",
            "東京都千代田区1-1",
            "ヤマダ タロウ",
            "山田太郎様",
            "03-1111-2222",
            "taro@example.com",
            "お届け先住所",
            "〒2000002",
            "横浜市2-2",
            "ヤマダ ハナコ",
            "山田花子様",
            "045-333-4444",
            New String("-"c, 40),
            "よろしくお願いします",
            New String("-"c, 40),
            ""}))

        Run(12, "")

        Dim order As DataRow = _db.Read("SELECT * FROM [CHUMON]").Rows(0)
        Assert.Equal({"2018/10/14", "山田太郎", "taro@example.com", "2000", "よろしくお願いします"},
                     {order("受注日").ToString(), order("氏名").ToString(), order("メールアドレス").ToString(), Number(order("請求額")), order("意見").ToString()})
        Dim dest As DataRow = _db.Read("SELECT * FROM [CHUMON_Z]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"山田花子", "045-333-4444"}, {dest("SOUF_SIMEI").ToString(), dest("SOUF_TEL").ToString()})
        Dim item As DataRow = _db.Read("SELECT * FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"Tea", "T45", "3", "1500", "500"},
                     {item("ITEM_MEI").ToString(), item("ITEM_ID").ToString(), Number(item("ITEM_QTY")), Number(item("ITEM_PRICE")), Number(item("ITEM_TANKA"))})
    End Sub

    <Fact>
    Public Sub WooCommerceUnitPriceWithoutQuantityFieldIsSkipped()
        AddField(1, "受注日", "受注日")
        AddField(2, "商品名", "ITEM_MEI", otherTable:="CHUMON_D")
        AddField(3, "単価", "ITEM_TANKA", itemType:=2, otherTable:="CHUMON_D")
        AddMail("新しい注文", String.Join(vbCrLf, {
            "新しい注文:#1835",
            "[注文 #1835] (2018年10月14日 09:40)",
            "Tea (#T45) X 3 =",
            "1,500円",
            ""}))

        Run(12, "")

        Dim item As DataRow = _db.Read("SELECT * FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"Tea", ""}, {item("ITEM_MEI").ToString(), Number(item("ITEM_TANKA"))})
    End Sub

    <Fact>
    Public Sub CsvDestinationGetsHeaderOnceAndOneLinePerMail()
        AddField(1, "氏名", "NAME")
        AddField(2, "金額", "PRICE", itemType:=2)
        AddMail("ご注文", "氏名=山田 ""太郎""" & vbCrLf & "金額=１２００" & vbCrLf)
        AddMail("ご注文", "氏名=鈴木" & vbCrLf & "金額=300" & vbCrLf)

        Run(0, "=", dest:=Siwake.DBorCSVKind.CSV)

        Assert.Equal({"""NAME"",PRICE", """山田 """"太郎"""""",1200", """鈴木"",300"},
                     File.ReadAllLines(_csvPath, Encoding.GetEncoding(932)))
    End Sub

    <Fact>
    Public Sub ExcelDestinationGetsHeaderAndOneRowPerMail()
        ' The workbook path is taken from this test's CSV path, so it is unique to the test as
        ' well.
        Dim xlsxPath As String = Path.ChangeExtension(_csvPath, ".xlsx")
        AddField(1, "氏名", "NAME")
        AddField(2, "金額", "PRICE", itemType:=2)
        AddMail("ご注文", "氏名=山田太郎" & vbCrLf & "金額=1200" & vbCrLf)
        AddMail("ご注文", "氏名=鈴木" & vbCrLf & "金額=300" & vbCrLf)

        ' For the Excel destination, DB_PATH is set through configure to the workbook path.
        ' TBL_NAME is expected as the sheet name.
        Run(0, "=", dest:=Siwake.DBorCSVKind.Excel, tableName:="受注", configure:=Sub(p) p.DB_PATH = xlsxPath)

        Using xl As New AdvanceSoftware.ExcelCreator.Xlsx.XlsxCreator
            xl.ReadBook(xlsxPath)
            Assert.Equal("受注", xl.SheetName)
            ' Pos takes column then row. Row 0 holds the DB column names, and each mail fills the
            ' next row.
            Assert.Equal({"NAME", "PRICE", "山田太郎", "1200", "鈴木", "300"},
                         {xl.Pos(0, 0).Str, xl.Pos(1, 0).Str, xl.Pos(0, 1).Str, xl.Pos(1, 1).Str, xl.Pos(0, 2).Str, xl.Pos(1, 2).Str})
        End Using
        File.Delete(xlsxPath)
    End Sub

    <Fact>
    Public Sub MailThatMatchesNoRuleStaysUnsorted()
        AddField(1, "氏名", "氏名")
        AddMail("ご注文", "氏名=山田太郎" & vbCrLf)
        Dim other As String = AddMail("お問い合わせ", "氏名=鈴木一郎" & vbCrLf)

        Dim sp As SiwakeProc = Run(0, "=", configure:=Sub(p)
                                                         p.COND_SUBJECT = "注文"
                                                         p.OPE_SUBJECT = "*"
                                                     End Sub)

        Assert.Equal(1, sp.RecordCount)
        Assert.Equal("山田太郎", _db.Read("SELECT [氏名] FROM [CHUMON]").Rows.Cast(Of DataRow).Single()(0).ToString())
        Assert.Equal("0", _db.Read("SELECT [JRNL_FLG] FROM [MAILDATA] WHERE [ID] = '" & other & "'").Rows(0)(0).ToString())
    End Sub

    <Fact>
    Public Sub DuplicateKeyOverwritesTheRowInsteadOfInsertingAgain()
        AddField(1, "ショップ", "SHOP_ID")
        AddField(2, "商品コード", "ITEM_ID")
        AddField(3, "商品名", "ITEM_NAME")
        AddField(4, "価格", "PRICE", itemType:=2)
        AddMail("商品登録", "ショップ=S1" & vbCrLf & "商品コード=A1" & vbCrLf & "商品名=旧名" & vbCrLf & "価格=100" & vbCrLf)
        AddMail("商品登録", "ショップ=S1" & vbCrLf & "商品コード=A1" & vbCrLf & "商品名=新名" & vbCrLf & "価格=120" & vbCrLf)

        Run(0, "=", tableName:="ITEM", configure:=Sub(p) p.OVERWRITE = 1)

        Dim row As DataRow = _db.Read("SELECT * FROM [ITEM]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"A1", "新名", "120"}, {row("ITEM_ID").ToString(), row("ITEM_NAME").ToString(), Number(row("PRICE"))})
    End Sub

    <Fact>
    Public Sub OverwrittenOrderLinksItsItemsToItsOwnId()
        _db.Execute("CREATE TABLE [JUCHU]([受注番号] NVARCHAR(255) NOT NULL PRIMARY KEY, [ID] INT, [氏名] NVARCHAR(255))")
        _db.Execute("INSERT INTO [JUCHU] ([受注番号], [ID], [氏名]) VALUES ('A-1', 7, '山田')")
        AddField(1, "受注番号", "受注番号")
        AddField(2, "氏名", "氏名")
        AddField(3, "商品コード", "ITEM_ID", otherTable:="CHUMON_D")
        AddMail("ご注文", "受注番号=A-1" & vbCrLf & "氏名=山田太郎" & vbCrLf & "商品コード=B2" & vbCrLf)

        Run(0, "=", tableName:="JUCHU", configure:=Sub(p) p.OVERWRITE = 1)

        Assert.Equal("山田太郎", _db.Read("SELECT [氏名] FROM [JUCHU]").Rows.Cast(Of DataRow).Single()(0).ToString())
        Dim item As DataRow = _db.Read("SELECT * FROM [CHUMON_D]").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"7", "B2"}, {item("ID").ToString(), item("ITEM_ID").ToString()})
    End Sub

    <Theory>
    <InlineData(Siwake.DBorCSVKind.Tsuhan, "", "NO_SUCH_COLUMN", "仕訳設定と合致しないメールがあります。")>
    <InlineData(Siwake.DBorCSVKind.Access, "no_such_file.mdb", "氏名", "データベースが見つかりません。仕訳設定を見直して下さい。")>
    Public Sub FailingFormatReportsWhyAndTheCallerRollsBackEveryFormat(dest As Siwake.DBorCSVKind, dbPath As String, dbItemName As String, message As String)
        AddField(1, "氏名", "氏名")
        ' Format B has the same ord and label but maps to the DB column of the case under test.
        AddField(1, "氏名", dbItemName, fmtName:="B")
        Dim first As String = AddMail("ご注文", "氏名=山田太郎" & vbCrLf)
        AddMail("お問合せ", "氏名=鈴木一郎" & vbCrLf)

        _db.Transaction = True
        ' The subject condition limits the first format to the 注文 mail, so format B is left with
        ' the other mail.
        NewProc(FMT, 0, "=", "", Siwake.DBorCSVKind.Tsuhan, "CHUMON", Sub(p)
                                                                        p.COND_SUBJECT = "注文"
                                                                        p.OPE_SUBJECT = "*"
                                                                    End Sub).Execute()
        Dim ex As Exception = Record.Exception(Sub() NewProc("B", 0, "=", "", dest, "CHUMON", Sub(p) p.DB_PATH = dbPath).Execute())
        _db.RollBack()

        Assert.Equal(message, ex.Message)
        Assert.Equal(0, _db.Read("SELECT * FROM [CHUMON]").Rows.Count)
        Assert.Equal("0", _db.Read("SELECT [JRNL_FLG] FROM [MAILDATA] WHERE [ID] = '" & first & "'").Rows(0)(0).ToString())
    End Sub

    ''' <summary>Runs one format inside the caller's transaction, as MailRecv does.</summary>
    Private Function Run(siwakeType As Byte, splitChar As String, Optional kartItem As String = "",
                         Optional dest As Siwake.DBorCSVKind = Siwake.DBorCSVKind.Tsuhan, Optional tableName As String = "CHUMON",
                         Optional configure As Action(Of SiwakeProc) = Nothing) As SiwakeProc
        ' Transaction is on only around Execute. Tests that must undo the work open the
        ' transaction themselves, call NewProc and roll back instead.
        _db.Transaction = True
        Dim sp As SiwakeProc = NewProc(FMT, siwakeType, splitChar, kartItem, dest, tableName, configure)
        sp.Execute()
        _db.Transaction = False
        Return sp
    End Function

    ''' <summary>Sets up a SiwakeProc the way MailRecv does from one SIWAKE row.</summary>
    Private Function NewProc(fmtName As String, siwakeType As Byte, splitChar As String, kartItem As String,
                             dest As Siwake.DBorCSVKind, tableName As String, configure As Action(Of SiwakeProc)) As SiwakeProc
        Dim sp As New SiwakeProc(_db)
        ' These are the fixed settings every test shares. configure runs last so that a test can
        ' override any of them, such as DB_PATH, OVERWRITE or the subject condition.
        sp.CrlfReplaceCharForCSV = vbTab
        sp.FMT_NAME = fmtName
        sp.DB_OR_CSV = dest
        sp.TBL_NAME = tableName
        sp.CSV_PATH = _csvPath
        sp.CSV_TOUT = 1
        sp.SPLIT_CHAR = splitChar
        sp.KART_ITEM = kartItem
        sp.SIWAKE_TYPE = siwakeType
        sp.SiwakeSkipOverflowMsg = String.Empty
        If configure IsNot Nothing Then configure(sp)
        Return sp
    End Function

    Private Sub AddField(ord As Integer, itemName As String, dbItemName As String, Optional itemType As Integer = 0,
                         Optional multiline As Integer = 0, Optional otherTable As String = "", Optional fmtName As String = FMT)
        ' SECTION is fixed at '#NOTHING#'. Parameters carry the Japanese labels and column names
        ' unchanged.
        _db.Execute("INSERT INTO [FIELD] ([FMT_NAME], [ORD], [ITEM_NAME], [DB_ITEM_NAME], [ITEM_TYPE], [MULTILINE], [OTHER_TABLE], [SECTION]) VALUES (@F, @O, @N, @D, @T, @M, @X, '#NOTHING#')", {
            New Database.Parameter("@F", Database.ParameterTypeKind.NVarchar, fmtName),
            New Database.Parameter("@O", Database.ParameterTypeKind.Int, ord),
            New Database.Parameter("@N", Database.ParameterTypeKind.NVarchar, itemName),
            New Database.Parameter("@D", Database.ParameterTypeKind.NVarchar, dbItemName),
            New Database.Parameter("@T", Database.ParameterTypeKind.Int, itemType),
            New Database.Parameter("@M", Database.ParameterTypeKind.Int, multiline),
            New Database.Parameter("@X", Database.ParameterTypeKind.NVarchar, otherTable)})
    End Sub

    ''' <summary>
    ''' Each AddMail moves the receive date one minute later, so the mails' receive order follows
    ''' the order they were added.
    ''' </summary>
    Private _recvDate As Date = #2024/04/01 10:00:00#

    Private Function AddMail(subject As String, body As String) As String
        ' The GUID serves as the row ID and as the base of a unique message ID. JRNL_FLG starts at
        ' 0, which marks the mail as not yet sorted.
        Dim id As String = Guid.NewGuid().ToString()
        _recvDate = _recvDate.AddMinutes(1)
        _db.Execute("INSERT INTO [MAILDATA] ([ID], [MESS_ID], [RECV_DATE], [FROM_NAME], [TO_NAME], [SUBJECT], [BODY], [ATTACH], [JRNL_FLG]) VALUES (@ID, @MID, @R, 'shop@example.com', 'me@example.com', @S, @B, '', 0)", {
            New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, id),
            New Database.Parameter("@MID", Database.ParameterTypeKind.NVarchar, "<" & id & "@example.com>"),
            New Database.Parameter("@R", Database.ParameterTypeKind.Datetime, _recvDate),
            New Database.Parameter("@S", Database.ParameterTypeKind.NVarchar, subject),
            New Database.Parameter("@B", Database.ParameterTypeKind.NText, body)})
        Return id
    End Function

    Private Shared Function ItemValues(row As DataRow) As String()
        ' The values come in the order the item assertions list them: number, code, name, quantity
        ' and destination number.
        Return {row("ITEM_NO").ToString(), row("ITEM_ID").ToString(), row("ITEM_MEI").ToString(), Number(row("ITEM_QTY")), row("ITEM_DESTNO").ToString()}
    End Function

    ''' <summary>A money column read back as text without trailing zeros, "" for NULL.</summary>
    Private Shared Function Number(value As Object) As String
        If IsDBNull(value) Then Return String.Empty
        ' The "0.####" format trims a stored decimal: 6500.0000 becomes "6500" and 1500.50 becomes
        ' "1500.5", with at most four decimals.
        Return CDec(value).ToString("0.####")
    End Function

End Class
