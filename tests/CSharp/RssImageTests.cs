/*
 * Checks that RssImage accepts a width of 144 and a height of 400 but refuses 145, 401 and a
 * negative width, keeping the last values it accepted.
 */
using System;
using JaldaRa.RssElements;
using Xunit;

public class RssImageTests
{
    [Fact]
    public void WidthAndHeightKeepTheirBounds()
    {
        RssImage image = new RssImage(new Uri("http://127.0.0.1/logo.png"), "Logo", new Uri("http://127.0.0.1/"));
        image.Width = 144;
        image.Height = 400;
        Assert.ThrowsAny<ArgumentOutOfRangeException>(() => image.Width = 145);
        Assert.ThrowsAny<ArgumentOutOfRangeException>(() => image.Height = 401);
        Assert.ThrowsAny<ArgumentOutOfRangeException>(() => image.Width = -1);
        Assert.Equal(144, image.Width);
        Assert.Equal(400, image.Height);
    }
}
