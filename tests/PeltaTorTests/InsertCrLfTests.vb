Imports PeltaTor
Imports Xunit

Public Class InsertCrLfTests

    <Fact>
    Public Sub LongAddressIsBrokenIntoLinesOfLineLengthBytes()
        Dim crlf As New InsertCrLf
        crlf.LineLength = 20
        ' Breaks after the city (四日市市 is one of the named exceptions), at the space, and hard at
        ' 20 Shift_JIS bytes.
        Dim result As String = crlf.EditAddress("三重県四日市市諏訪町１番５号　四日市市役所本庁舎総務課")
        Assert.Equal({"三重県四日市市", "諏訪町１番５号", "四日市市役所本庁舎総", "務課"}, Split(result, vbCrLf))
    End Sub

    <Fact>
    Public Sub LongNameIsBrokenWithoutLosingACharacter()
        Dim crlf As New InsertCrLf
        crlf.LineLength = 20
        ' Byte 20 starts 理, so the cut falls before it and 管 (bytes 18-19) stays on the first line.
        Assert.Equal({"ABCフーズ販売店舗管", "理部"}, Split(crlf.EditName("ABCフーズ販売店舗管理部"), vbCrLf))
        ' The same cut when the company word lies past LineLength.
        Assert.Equal({"ABCフーズ販売店舗管", "理株式会社"}, Split(crlf.EditName("ABCフーズ販売店舗管理株式会社"), vbCrLf))
    End Sub

End Class
