Imports PeltaTor
Imports Tortevex.Tsuhan.Data
Imports Xunit

Public Class CalcChumonTTests

    <Fact>
    Public Sub TaxTotalsSpreadPointsAndCouponsOverBothRates()
        ' One order holds one tax-included line at each rate, points and coupons split by rate,
        ' shipping and a fee. Calc must write a CHUMON_T row with each rate, its taxable amount
        ' and its tax.
        Dim db As Database = TestDatabase.CreateDatabase()
        Try
            ' Shipping and fee are taxed at 10 %; tax is rounded down (TAX_CALKBN 1).
            db.Execute("INSERT INTO [SHOP]([SHOP_ID], [SHIPPING_TAXKBN], [HANDLING_TAXKBN], [TAX_CALKBN]) VALUES('S1', 1, 1, 1)")
            db.Execute("INSERT INTO [CHUMON]([ショップID], [受注日], [送料], [決済手数料], [ポイント利用８％], [ポイント利用１０％], [クーポン利用８％], [クーポン利用１０％])" &
                       " VALUES('S1', '2024/05/01', 800, 330, 100, 200, 0, 300)")
            ' MAX(ID) picks the CHUMON row just inserted, whose lines are linked to it by this ID.
            Dim id As Integer = CInt(db.Read("SELECT MAX([ID]) FROM [CHUMON]").Rows(0)(0))
            ' Tax-included lines (ITEM_TAX 2): food at the reduced 8 %, goods at 10 %.
            db.Execute(String.Format("INSERT INTO [CHUMON_D]([ID], [ITEM_PRICE], [REDUCEDKBN], [ITEM_TAX]) VALUES({0}, 5400, 1, 2)", id))
            db.Execute(String.Format("INSERT INTO [CHUMON_D]([ID], [ITEM_PRICE], [REDUCEDKBN], [ITEM_TAX]) VALUES({0}, 11000, 0, 2)", id))

            ' Calc reads order ID from db and writes its totals to CHUMON_T, which is read back
            ' below.
            Dim calc As New CalcChumonT(db)
            calc.ID = id
            calc.Calc()

            Dim t As DataRow = db.Read(String.Format("SELECT * FROM [CHUMON_T] WHERE [ID] = {0}", id)).Rows(0)
            ' 10 %: 11000 - 200 - 300 + 800 + 330 = 11630, tax 11630 * 10 / 110 = 1057.27 → 1057.
            Assert.Equal(10D, CDec(t("ZEIRATE1")))
            Assert.Equal(11630, CInt(t("ZEIRATE1KIN")))
            Assert.Equal(1057D, CDec(t("ZEIRATE1ZEI")))
            ' 8 %: 5400 - 100 = 5300, tax 5300 * 8 / 108 = 392.59 → 392.
            Assert.Equal(8D, CDec(t("ZEIRATE2")))
            Assert.Equal(5300, CInt(t("ZEIRATE2KIN")))
            Assert.Equal(392D, CDec(t("ZEIRATE2ZEI")))
            ' No line uses a third rate, so that slot must hold no amount.
            Assert.Equal(0, CInt(t("ZEIRATE3KIN")))
        Finally
            db.Disconnect()
        End Try
    End Sub

End Class
