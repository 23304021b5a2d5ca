Imports PeltaTor
Imports Xunit

Public Class CustomerBarcodeTests

    <Fact>
    Public Sub BarcodeValueIsPostalCodeAndHouseNumber()
        Dim b As New CustomerBarcode
        Assert.Equal("26300233-30-8-403", b.F_GetBarCodeValue("263-0023", "千葉市稲毛区緑町3丁目30-8郵便ビル403号"))
        ' Only the text after the first space is read, and its kanji numerals become digits.
        Assert.Equal("10000052-7-2", b.F_GetBarCodeValue("100-0005", "東京都千代田区 丸の内二丁目七番二号"))
        ' A postal code that is not a number gives no barcode.
        Assert.Equal("", b.F_GetBarCodeValue("ABC-DEFG", "千葉市稲毛区緑町3丁目30-8"))
        ' Each run of hyphens becomes one, also a second run near the end.
        Assert.Equal("26300233-30-8", b.F_GetBarCodeValue("263-0023", "千葉市稲毛区緑町3丁目-30番-8"))
    End Sub

End Class
