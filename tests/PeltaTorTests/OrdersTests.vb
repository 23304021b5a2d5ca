Imports PeltaTor
Imports Xunit

''' <summary>
''' The order jobs' code that runs without WPF: the order line's own arithmetic. Deleting orders
''' through Chumon is tested in DataTests; the windows' loops and SQL, and CustomerCheck (it holds a
''' WPF Window, which Mono cannot load), are followed by reading.
''' </summary>
Public Class OrdersTests

    <Fact>
    Public Sub OrderLineAmountIsPriceTimesQuantityRoundedDownAndShippingALineAsksForTheShipDate()
        Dim calcs As Integer = 0
        Dim shipDates As Integer = 0
        NotifyCalc.GetInstance().calcDelegate = Sub() calcs += 1
        NotitySetSyuYmd.GetInstance().setSyuYmdDelegate = Sub() shipDates += 1
        Try
            Dim line As New Detail
            line.Tanka = 333.5D
            line.Suryo = 3
            Assert.Equal(1000D, line.Kingaku)
            Assert.True(calcs > 0)

            line.SyuKbn = 1
            Assert.Equal(Date.Today, line.SyuYmd.Value)
            Assert.Equal(1, shipDates)
            line.SyuKbn = Detail.ShukaKbns.None
            Assert.False(line.SyuYmd.HasValue)
        Finally
            NotifyCalc.GetInstance().calcDelegate = Nothing
            NotitySetSyuYmd.GetInstance().setSyuYmdDelegate = Nothing
        End Try
    End Sub

End Class
