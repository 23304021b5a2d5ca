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
    }
}
