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

End Class
