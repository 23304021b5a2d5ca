/*
 * Checks StringLib's lenient converters and text helpers: EmptyToZero parsing that falls back to
 * 0, digit picking, IsNumeric's narrow rules, CSV escaping and comparison that ignores kana type
 * and width. Some of the helpers are also reached as string extension methods.
 */
using Tortevex.Tsuhan.Common;
using Xunit;

public class StringLibTests
{
    [Fact]
    public void EmptyToZeroGivesZeroForEmptyNonNumericAndOutOfRange()
    {
        Assert.Equal(0, StringLib.EmptyToZeroI(null));
        Assert.Equal(0, StringLib.EmptyToZeroI("abc"));
        Assert.Equal(-12, "-12".EmptyToZeroI());
        // 256 is one past the byte range, so it falls back to 0 rather than wrapping.
        Assert.Equal((byte)0, StringLib.EmptyToZeroB("256"));
        Assert.Equal(0m, StringLib.EmptyToZeroD("1,2x"));
        Assert.Equal(string.Empty, StringLib.NullToEmpty(null));
    }

    [Fact]
    public void NumericChecksNarrowFullWidthDigits()
    {
        // The full-width １ comes back as a half-width 1, while the letter, the minus sign and the
        // dot are dropped.
        Assert.Equal("1234", StringLib.PicupNum("１a2-3.4"));
        Assert.Equal(12, StringLib.ValI("12ab3"));
        Assert.Equal(0, StringLib.ValI("a12"));
        // The empty string counts as numeric, but a leading or trailing dot, a second dot, a sign
        // or full-width digits do not.
        Assert.True(StringLib.IsNumeric(""));
        Assert.True(StringLib.IsNumeric("12.5"));
        Assert.False(StringLib.IsNumeric(".5"));
        Assert.False(StringLib.IsNumeric("1.2.3"));
        Assert.False(StringLib.IsNumeric("12."));
        Assert.False(StringLib.IsNumeric("-1"));
        Assert.False(StringLib.IsNumeric("１２"));
    }

    [Fact]
    public void EscapeForCsvDoublesQuotesAndKeepsLfOnly()
    {
        Assert.Equal(string.Empty, StringLib.EscapeForCSV(null));
        Assert.Equal("123", StringLib.EscapeForCSV("123"));
        // The quote is doubled and CRLF becomes a lone LF, with no surrounding quotes added.
        Assert.Equal("a\"\"b\nc", StringLib.EscapeForCSV("a\"b\r\nc"));
    }

    [Fact]
    public void CompareTextIgnoresKanaTypeAndWidth()
    {
        Assert.Equal(0, StringLib.CompareText("ｱｲ", "あい"));
        Assert.NotEqual(0, StringLib.CompareText("a", "A"));
        // With width ignored, Ａ is an A, which case still keeps apart from a, so nothing is found.
        Assert.Equal(-1, StringLib.IndexOfText("abc", "Ａ"));
        // CR, LF, tab and the ideographic space U+3000 collapse into one ordinary space.
        Assert.Equal("a b", StringLib.MakeCompareString("a\r\n\t\u3000b"));
    }
}
