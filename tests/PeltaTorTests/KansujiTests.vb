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

    <Fact>
    Public Sub ZerosAndUnitGroupsAreRead()
        Dim k As New Kansuji
        ' 〇 inside a run is a numeral, also right after another 〇.
        Assert.Equal("2005年", k.F_ReplaceKansuji("二〇〇五年"))
        ' A unit's group starts after the next higher unit, or at the start when there is none.
        Assert.Equal("1000200000000", k.F_Kansuji2Suji("一兆二億"))
        Assert.Equal("100020000", k.F_Kansuji2Suji("一億二万"))
        Assert.Equal("234000000000", k.F_Kansuji2Suji("二千三百四十億"))
        Assert.Equal("23400000", k.F_Kansuji2Suji("二千三百四十万"))
    End Sub

    <Fact>
    Public Sub UnitRightAfterUnitCountsOne()
        Dim k As New Kansuji
        ' 百十 is 110 and 千百 is 1100: a unit with no numeral before it stands for one of it.
        Assert.Equal("110", k.F_Kansuji2Suji("百十"))
        Assert.Equal("2150円", k.F_ReplaceKansuji("二千百五十円"))
        ' Zeros after the first of a row still read as empty places.
        Assert.Equal("10000", k.F_Kansuji2Suji("一〇〇〇〇"))
        Assert.Equal("2005", k.F_Kansuji2Suji("二千〇五"))
    End Sub

End Class
