/*
 * Checks NumberLib rounding: Round sends halves away from zero at any digit count, and RoundUp and
 * RoundOff leave a value unchanged when it has no digits beyond the ones asked for, for either
 * sign.
 */
using Tortevex.Tsuhan.Common;
using Xunit;

public class NumberLibTests
{
    [Fact]
    public void RoundTakesHalvesAwayFromZero()
    {
        Assert.Equal(3m, NumberLib.Round(2.5m));
        Assert.Equal(-3m, NumberLib.Round(-2.5m));
        Assert.Equal(1.24m, NumberLib.Round(1.2351m, 2));
        // 1.005m is an exact decimal half at two digits, so rounding away from zero gives 1.01,
        // where rounding to even would give 1.00.
        Assert.Equal(1.01m, NumberLib.Round(1.005m, 2));
        Assert.Equal(-1.01m, NumberLib.Round(-1.005m, 2));
    }

    [Fact]
    public void RoundUpAndRoundOffKeepAValueThatHasTheDigitsAlready()
    {
        Assert.Equal(1.1m, NumberLib.RoundUp(1.1m, 1));
        Assert.Equal(-1.1m, NumberLib.RoundUp(-1.1m, 1));
        Assert.Equal(0.29m, NumberLib.RoundOff(0.29m, 2));
        Assert.Equal(-0.29m, NumberLib.RoundOff(-0.29m, 2));
    }
}
