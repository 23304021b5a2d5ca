/*
 * Checks ShiftJis byte-based string helpers, which count a half-width character (A, 1, ｱ) as one
 * byte and a full-width one (東, 京) as two, with positions numbered from 1.
 */
using Tortevex.Tsuhan.Common;
using Microsoft.VisualBasic;
using Xunit;

public class ShiftJisTests
{
    private readonly ShiftJis sjis = new ShiftJis();

    [Fact]
    public void LenBCountsFullWidthAsTwoBytes()
    {
        Assert.Equal(0, sjis.LenB(null));
        // A(1) + 東(2) + 京(2) + ｱ(1) + 1(1) = 7 bytes, while null counts as 0.
        Assert.Equal(7, sjis.LenB("A東京ｱ1"));
        Assert.Equal("東京", sjis.Encoding.GetString(sjis.Encoding.GetBytes("東京")));
    }

    [Fact]
    public void CutsNeverSplitAFullWidthCharacter()
    {
        // bytes: A=1, 東=2-3, 京=4-5, ｱ=6, 1=7
        Assert.Equal(ShiftJis.CharCode.LeadByte, sjis.CheckMultiByteChar("A東京ｱ1", 4));
        Assert.Equal(ShiftJis.CharCode.TrailByte, sjis.CheckMultiByteChar("A東京ｱ1", 3));
        Assert.Equal(ShiftJis.CharCode.ANK, sjis.CheckMultiByteChar("A東京ｱ1", 6));
        // Four bytes end on the lead byte of 京, so that half character is dropped and only the
        // three bytes of "A東" come back.
        Assert.Equal("A東", sjis.LeftB("A東京ｱ1", 4));
        Assert.Equal("京ｱ1", sjis.MidB("A東京ｱ1", 4));
        // A start on the trail byte of 京 moves on to the next whole character, ｱ.
        Assert.Equal("ｱ1", sjis.MidB("A東京ｱ1", 5));
        Assert.Equal("京", sjis.MidB("A東京ｱ1", 4, 2));
        Assert.Equal(6, sjis.InStrB("A東京ｱ1", "ｱ", 1, CompareMethod.Binary));
        // A search starting at byte 2 cannot see the A at byte 1, so it reports 0.
        Assert.Equal(0, sjis.InStrB("A東京ｱ1", "A", 2, CompareMethod.Binary));
        // Text comparison ignores case, so "a" matches the A at byte 1.
        Assert.Equal(1, sjis.InStrB("A東京ｱ1", "a", 1, CompareMethod.Text));
    }
}
