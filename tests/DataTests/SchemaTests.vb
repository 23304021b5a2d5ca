Imports Tortevex.Tsuhan.Data
Imports Xunit

''' <summary>
''' The database made from 006's Schema/tsuhan.sql, read and written through the data classes.
''' </summary>
Public Class SchemaTests

    ''' <summary>
    ''' Every report number the program prints must have a seeded row in a new database. Each row's
    ''' Report_no must be the enum value as a Short, its name must not be empty and Enabled must be
    ''' 1.
    ''' </summary>
    <Fact>
    Public Sub NewDatabaseHoldsTheReportsTheProgramPrints()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' PreviewForm's reports, SelectPrint's data files and the two 007 copies (56, 104).
            For Each no As Report.ReportNo In New Report.ReportNo() {
                    Report.ReportNo.NOUHIN_NO, Report.ReportNo.YUBINFURIKAE_NO, Report.ReportNo.CHUMON_LIST_NO,
                    Report.ReportNo.SYUKKA_LIST_NO, Report.ReportNo.NYUKIN_LIST_NO, Report.ReportNo.SYUKKAYOTEI_LIST_NO,
                    Report.ReportNo.MINYUKIN_LIST_NO, Report.ReportNo.LABEL12_NO, Report.ReportNo.LABEL12MIKOMI_NO,
                    Report.ReportNo.MOUSIKOMI_NO, Report.ReportNo.ITEMLIST_NO, Report.ReportNo.CNSSEIKYU_NO,
                    Report.ReportNo.URIAGEDAY_NO, Report.ReportNo.URIAGEWEEK_NO, Report.ReportNo.URIAGEMONTH_NO,
                    Report.ReportNo.PICKINGLIST_SYU_NO, Report.ReportNo.PICKINGLIST_SYUYOTEI_NO,
                    Report.ReportNo.NOUHIN_INVOICE_NO, Report.ReportNo.CNSSEIKYU_INVOICE_NO, Report.ReportNo.NPURIAGE_NO,
                    Report.ReportNo.NPSYUKKA_NO, Report.ReportNo.EHIDEN2_NO, Report.ReportNo.ICATSV6_NO,
                    Report.ReportNo.AMAZON_NO, Report.ReportNo.YUPACKPRINTR_NO, Report.ReportNo.EHIDEN3_NO}
                ' Report is constructed from the database and a number, and its properties are
                ' read back from that REPORT row.
                Dim rep As New Report(db, no)
                Assert.Equal(CShort(no), rep.Report_no)
                Assert.NotEqual(String.Empty, rep.Report_name)
                Assert.Equal(CByte(1), rep.Enabled)
            Next
            ' The full name is compared, half-width katakana included, so the seeded text must
            ' match character for character.
            Assert.Equal("納品書(ｲﾝﾎﾞｲｽ対応版)", New Report(db, Report.ReportNo.NOUHIN_INVOICE_NO).Report_name)
            ' For LABEL12MIKOMI_NO the seeded Other_tbl_name must be CUSTOMER.
            Assert.Equal("CUSTOMER", New Report(db, Report.ReportNo.LABEL12MIKOMI_NO).Other_tbl_name)
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' Writes a shop and one PAYMENT row for it with parameters, reads the shop back through Shop,
    ''' then removes it with Shop.Delete, which must take the PAYMENT row with it.
    ''' </summary>
    <Fact>
    Public Sub ShopIsReadBackAndDeletedWithItsRows()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' TAX_RATE goes in as Numeric and comes back as a Decimal. ATENA goes in as Smallint
            ' and comes back as a Short, which is why the check below uses 2S.
            db.Execute("INSERT INTO [SHOP]([SHOP_ID], [SHOP_NAME], [TAX_RATE], [ATENA], [INVOICE_NAME], [INVOICE_NO]) VALUES(@ID, @NAME, @RATE, @ATENA, @INAME, @INO)",
                New Database.Parameter() {
                    New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, "s1"),
                    New Database.Parameter("@NAME", Database.ParameterTypeKind.NVarchar, "テスト店"),
                    New Database.Parameter("@RATE", Database.ParameterTypeKind.Numeric, 8.5D),
                    New Database.Parameter("@ATENA", Database.ParameterTypeKind.Smallint, 2),
                    New Database.Parameter("@INAME", Database.ParameterTypeKind.NVarchar, "株式会社テスト"),
                    New Database.Parameter("@INO", Database.ParameterTypeKind.NVarchar, "T1234567890123")})
            db.Execute("INSERT INTO [PAYMENT]([SHOP_ID], [METHOD]) VALUES(@ID, @METHOD)",
                New Database.Parameter() {
                    New Database.Parameter("@ID", Database.ParameterTypeKind.NVarchar, "s1"),
                    New Database.Parameter("@METHOD", Database.ParameterTypeKind.NVarchar, "代引き")})

            ' The shop ID is looked up ignoring case, as SQL Server Compact compares text.
            Dim shop As New Shop(db, "S1")
            ' The lookup key was "S1", but the stored casing "s1" is what comes back.
            Assert.Equal("s1", shop.Shop_id)
            Assert.Equal("テスト店", shop.Shop_name)
            Assert.Equal(8.5D, shop.Tax_rate)
            Assert.Equal(2S, shop.Atena)
            Assert.Equal("株式会社テスト", shop.InvoiceName)
            Assert.Equal("T1234567890123", shop.InvoiceNo)

            Shop.Delete(db, "s1")
            ' Once the shop is deleted, a new Shop for that ID is built without error and shows an
            ' empty Shop_id.
            Assert.Equal(String.Empty, New Shop(db, "s1").Shop_id)
            ' The only PAYMENT row belonged to s1, so zero rows means Delete removed it along with
            ' the shop.
            Assert.Equal(0, db.Read("SELECT * FROM [PAYMENT]").Rows.Count)
        Finally
            db.Disconnect()
        End Try
    End Sub

    ''' <summary>
    ''' What the windows read from a new database: the customer card's DM issue dates (CustomerDetail),
    ''' the NP後払い file's card details (SelectPrint) and a new order's marketplace address (OrderDetail).
    ''' </summary>
    <Fact>
    Public Sub NewDatabaseHoldsWhatTheWindowsRead()
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Only the column set of each table is checked, not its rows.
            Dim customer As DataTable = db.Read("SELECT [CUSTOMER].* FROM [CUSTOMER]")
            ' Expects one column per number, DM発行日1 through DM発行日5.
            For i As Integer = 1 To 5
                Assert.True(customer.Columns.Contains("DM発行日" & i))
            Next
            Assert.True(db.Read("SELECT [CHUMON].* FROM [CHUMON]").Columns.Contains("クレジット情報"))
            ' The query must run without error and find no row for an empty order number, which
            ' needs the table and both of its named columns to exist.
            Assert.Equal(0, db.Read("SELECT [メールアドレス] FROM [メールアドレス] WHERE [受注番号] = ''").Rows.Count)
        Finally
            db.Disconnect()
        End Try
    End Sub

End Class
