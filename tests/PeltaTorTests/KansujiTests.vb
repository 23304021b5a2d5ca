Imports PeltaTor
Imports Xunit

Public Class KansujiTests

    <Fact>
    Public Sub KanjiNumeralsBecomeDigits()
        Dim k As New Kansuji
        ' A run of numerals inside text is replaced; the text around it stays.
        Assert.Equal("12300円", k.F_ReplaceKansuji("一万二千三百円"))
        ' Old forms count as their units: 弐萬参阡 is 二万三千.
        Assert.Equal("23000", k.F_Kansuji2Suji("弐萬参阡"))
        ' Text without a numeral passes through.
        Assert.Equal("緑町", k.F_ReplaceKansuji("緑町"))
    End Sub

End Class
