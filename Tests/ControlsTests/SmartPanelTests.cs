using System.Drawing;
using Lorranex;
using Xunit;
using static Pixels;

public class SmartPanelTests
{
    static readonly Color Navy = Color.FromArgb(0, 0, 128), Green = Color.FromArgb(0, 128, 0), Blue = Color.FromArgb(0, 0, 255);

    // Body rectangle is (0, 20, 100, 100): strips start one pixel in, at x 1 or y 21.
    static SmartPanel Panel()
    {
        return new SmartPanel { Size = new Size(101, 121), TitleBackgroundColor = Navy, BodyBackgroundColor = Blue };
    }

    [Fact]
    public void PaintsGradientTitleWithStripesAndShadowAboveGradientBody()
    {
        var p = Panel();
        p.TitleText = "MMM";
        p.SetTitleBackgroundGradient = ModoDegrade.HorizontalToEnd;
        p.SetTitleBackgroundColor2 = true;
        p.TitleBackgroundColor2 = Green;
        p.SetShadow = true;
        p.ShadowColor = Color.Red;
        p.BodyBackgroudGradient = ModoDegrade.VerticalToDown;
        var b = Render(p);

        Assert.True(Near(b.GetPixel(2, 1), Navy), "odd title row: first colour at full strength");
        Assert.True(Near(b.GetPixel(2, 2), Green), "even title row: second colour");
        Assert.True(b.GetPixel(98, 1).R > 230, "title fades toward BackColor at the end");
        Assert.True(Near(b.GetPixel(50, 22), Blue), "body starts at full colour below the band");
        Assert.True(b.GetPixel(50, 118).R > 230, "body fades toward BackColor at the bottom");

        var band = new Rectangle(0, 0, 50, 20);
        var text = Ink(b, c => c.R > 230 && c.G > 230 && c.B > 230, band);
        var shadow = Ink(b, Red, band);
        Assert.False(text.IsEmpty);
        Assert.True(shadow.Right > text.Right && shadow.Bottom > text.Bottom, "shadow sits below and right of the text");

        p.SetShadow = false;
        Assert.True(Ink(Render(p), Red, band).IsEmpty);
    }

    // Red channel at the start, middle and end of the body along the mode's axis (blue fading to white).
    [Theory]
    [InlineData(ModoDegrade.none, 1.0, 0, 0, 0)]
    [InlineData(ModoDegrade.HorizontalToEnd, 1.0, 2, 127, 249)]
    [InlineData(ModoDegrade.HorizontalToEnd, 0.5, 1, 63, 124)]
    [InlineData(ModoDegrade.HorizontalToEnd, 1.5, 2, 127, 249)]
    [InlineData(ModoDegrade.HorizontalToStart, 1.0, 249, 124, 2)]
    [InlineData(ModoDegrade.VerticalToDown, 1.0, 2, 127, 249)]
    [InlineData(ModoDegrade.VerticalToUp, 1.0, 249, 124, 2)]
    [InlineData(ModoDegrade.HorizontalBump, 1.0, 244, 0, 244)]
    [InlineData(ModoDegrade.VerticalBump, 1.0, 244, 0, 244)]
    [InlineData(ModoDegrade.HorizontalBumpToEnd, 1.0, 5, 249, 5)]
    [InlineData(ModoDegrade.VerticalBumpToEnd, 1.0, 5, 249, 5)]
    public void GradientModePlacesFullColourAndFade(ModoDegrade mode, double max, int start, int middle, int end)
    {
        var p = Panel();
        p.BodyBackgroudGradient = mode;
        p.BodyMaxBackgroundGradient = max;
        var b = Render(p);
        bool vertical = mode.ToString().StartsWith("Vertical");
        int[] at = { 2, 51, 99 }, want = { start, middle, end };
        for (int i = 0; i < 3; i++)
            for (int k = 70; k < 72; k++) // odd and even strip copies
            {
                Color c = vertical ? b.GetPixel(k - 20, 20 + at[i]) : b.GetPixel(at[i], k);
                Assert.InRange(c.R, want[i] - 2, want[i] + 2);
                Assert.Equal(255, c.B);
            }
        p.Height = 20; // no taller than the title band: no body, but the title still paints
        Assert.True(Near(Render(p).GetPixel(2, 1), Navy));
    }

    // Rows 1..6 of the title and of the body, near the full-colour edge: 1 = first colour, 2 = second.
    [Theory]
    [InlineData(ModoDegrade.none, "121121")]
    [InlineData(ModoDegrade.HorizontalToEnd, "121212")]
    public void SecondColourStripesTitleAndBody(ModoDegrade mode, string rows)
    {
        var p = Panel();
        p.SetTitleBackgroundGradient = p.BodyBackgroudGradient = mode;
        p.SetTitleBackgroundColor2 = p.SetBodyBackgroundColor2 = true;
        p.TitleBackgroundColor2 = p.BodyBackgroundColor2 = Green;
        var b = Render(p);
        for (int i = 0; i < rows.Length; i++)
        {
            Assert.True(Near(b.GetPixel(2, 1 + i), rows[i] == '1' ? Navy : Green), "title row " + (1 + i));
            Assert.True(Near(b.GetPixel(2, 21 + i), rows[i] == '1' ? Blue : Green), "body row " + (21 + i));
        }
    }
}
