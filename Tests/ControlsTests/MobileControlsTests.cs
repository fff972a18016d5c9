using System;
using System.Drawing;
using System.Windows.Forms;
using jalderen.controls.mobile;
using Xunit;
using static Pixels;

public class MobileControlsTests
{
    const string Words = "one two three four five six";

    static T OnWhite<T>(T c, int w, int h, string text) where T : Control
    {
        c.Size = new Size(w, h);
        c.Text = text;
        c.BackColor = Color.White;
        c.ForeColor = Color.Black;
        return c;
    }

    static int LineHeight(Control c)
    {
        using (var g = c.CreateGraphics()) return (int)g.MeasureString(c.Text, c.Font).Height;
    }

    [Theory]
    [InlineData(ContentAlignment.TopLeft, true)]
    [InlineData(ContentAlignment.TopRight, true)]
    [InlineData(ContentAlignment.TopCenter, true)]
    [InlineData(ContentAlignment.TopLeft, false)]
    [InlineData(ContentAlignment.TopRight, false)]
    [InlineData(ContentAlignment.TopCenter, false)]
    [InlineData(ContentAlignment.MiddleCenter, true)]
    public void LabelDrawsTextAtItsAlignmentAndWrapsIt(ContentAlignment align, bool wrap)
    {
        var l = OnWhite(new AdvLabel { TextAlign = align, WordWrap = wrap }, wrap ? 100 : 240, 80, Words);
        var ink = Ink(Render(l), Dark);
        if (align == ContentAlignment.MiddleCenter) { Assert.True(ink.IsEmpty, "other alignments draw no text"); return; }

        int left = ink.Left, right = l.Width - ink.Right, lineH = LineHeight(l);
        if (align == ContentAlignment.TopLeft) Assert.InRange(left, 2, 6);
        if (align == ContentAlignment.TopRight) Assert.InRange(right, 1, 5);
        if (align == ContentAlignment.TopCenter) Assert.InRange(left - right, -3, 3);
        Assert.InRange(ink.Top + ink.Height / 2, 34, 46);
        if (wrap) Assert.True(ink.Height > lineH * 3 / 2, "wrapped onto more lines");
        else Assert.True(ink.Height < lineH, "one line");
    }

    // The handler fills the top-left corner red; Before is painted over, Only replaces the drawing.
    [Theory]
    [InlineData(UserPaintType.UserPaintBefore, false, true)]
    [InlineData(UserPaintType.UserPaintOnly, true, false)]
    [InlineData(UserPaintType.UserPaintAfter, true, true)]
    public void LabelRunsPaintHandlersAsPaintTypeSays(UserPaintType type, bool handlerShows, bool textShows)
    {
        var l = OnWhite(new AdvLabel { PaintType = type }, 100, 30, "Hello");
        l.Paint += (s, e) => e.Graphics.FillRectangle(Brushes.Red, 0, 0, 10, 10);
        var b = Render(l);
        Assert.Equal(handlerShows, Red(b.GetPixel(1, 1)));
        Assert.Equal(textShows, !Ink(b, Dark).IsEmpty);
    }

    [Fact]
    public void ButtonPaintsPressedColoursBetweenMouseDownAndUp()
    {
        var b = OnWhite(new AdvButton(), 80, 30, "Go");
        b.BackColor = Color.LightGray;
        var e = new MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0);
        Func<Color, bool> white = c => c.R > 230 && c.G > 230 && c.B > 230;

        var up = Render(b);
        Raise(b, "OnMouseDown", e);
        var down = Render(b);
        Raise(b, "OnMouseUp", e);
        var after = Render(b);

        Assert.True(Near(up.GetPixel(70, 3), Color.LightGray, 0) && !Ink(up, Dark).IsEmpty && Ink(up, white).IsEmpty);
        Assert.True(Near(down.GetPixel(70, 3), Color.Gray, 0) && Ink(down, Dark, new Rectangle(1, 1, 78, 28)).IsEmpty);
        Assert.False(Ink(down, white).IsEmpty, "text in ForeColorDown");
        Assert.True(Near(after.GetPixel(70, 3), Color.LightGray, 0) && Ink(after, white).IsEmpty);
    }

    // Pixels (0,0), (1,15), (2,15), (78,15) of an 80x30 button on a yellow parent:
    // Y yellow parent, B black border/shadow, L LightGray face, G Gray pressed face.
    [Theory]
    [InlineData(AdvButton.ButtonStyles.None, false, "LLLL")]
    [InlineData(AdvButton.ButtonStyles.Normal, false, "BLLL")]
    [InlineData(AdvButton.ButtonStyles.Rounded, false, "YLLL")]
    [InlineData(AdvButton.ButtonStyles.Normal3D, false, "BLLB")]
    [InlineData(AdvButton.ButtonStyles.Normal3D, true, "BBGG")]
    [InlineData(AdvButton.ButtonStyles.Rounded3D, false, "YLLB")]
    [InlineData(AdvButton.ButtonStyles.Rounded3D, true, "YBBG")]
    public void ButtonStyleShapesFaceBorderAndPressedShift(AdvButton.ButtonStyles style, bool pressed, string want)
    {
        var parent = new Panel { BackColor = Color.Yellow };
        var b = new AdvButton { Size = new Size(80, 30), ButtonStyle = style, Pressed = pressed, BackColor = Color.LightGray };
        parent.Controls.Add(b);
        var bmp = Render(b);
        var at = new[] { new Point(0, 0), new Point(1, 15), new Point(2, 15), new Point(78, 15) };
        for (int i = 0; i < 4; i++)
        {
            var c = want[i] == 'Y' ? Color.Yellow : want[i] == 'B' ? Color.Black : want[i] == 'L' ? Color.LightGray : Color.Gray;
            Assert.True(Near(bmp.GetPixel(at[i].X, at[i].Y), c, 0), "pixel " + at[i] + " should be " + c.Name);
        }
    }

    [Fact]
    public void CheckBoxTogglesOnClickAndAreAnyCheckedSeesSibling()
    {
        var a = new AdvCheckBox();
        var b = new AdvCheckBox();
        new Panel().Controls.AddRange(new Control[] { a, b, new AdvRadioButton { Selected = true } });
        Assert.False(a.areAnyChecked());
        Raise(b, "OnClick", EventArgs.Empty);
        Assert.True(b.Checked);
        Assert.True(a.areAnyChecked());
        Raise(b, "OnClick", EventArgs.Empty);
        Assert.False(b.Checked);
        Assert.False(a.areAnyChecked());
    }

    // Box (blue) and mark (red): the Check mark crosses x 2 at startY+4, the X at startY.
    [Theory]
    [InlineData(true, AdvCheckBox.CheckPositions.Centered, AdvCheckBox.CheckStyles.Check, true)]
    [InlineData(true, AdvCheckBox.CheckPositions.Centered, AdvCheckBox.CheckStyles.X, true)]
    [InlineData(true, AdvCheckBox.CheckPositions.FirstLine, AdvCheckBox.CheckStyles.Check, false)]
    [InlineData(false, AdvCheckBox.CheckPositions.Centered, AdvCheckBox.CheckStyles.Check, true)]
    [InlineData(false, AdvCheckBox.CheckPositions.FirstLine, AdvCheckBox.CheckStyles.X, true)]
    public void CheckBoxDrawsBoxAtItsPositionAndMarkInItsStyle(bool wrap, AdvCheckBox.CheckPositions pos, AdvCheckBox.CheckStyles style, bool check)
    {
        var c = OnWhite(new AdvCheckBox { WordWrap = wrap, CheckPosition = pos, CheckStyle = style, Checked = check, BoxColor = Color.Blue, CheckColor = Color.Red }, 90, 80, Words);
        var b = Render(c);
        var box = Ink(b, Blue);
        var text = Ink(b, Dark);
        Assert.True(text.Left >= 14, "text starts after the box");
        Assert.Equal(new Size(13, 13), box.Size);
        if (pos == AdvCheckBox.CheckPositions.Centered) Assert.Equal(80 / 2 - 6, box.Top);
        else Assert.InRange(box.Top - text.Top, -4, 0);
        int startY = box.Top + 2;
        Assert.Equal(check && style == AdvCheckBox.CheckStyles.Check, Red(b.GetPixel(2, startY + 4)));
        Assert.Equal(check && style == AdvCheckBox.CheckStyles.X, Red(b.GetPixel(2, startY)));
    }

    [Fact]
    public void SelectingRadioButtonClearsSiblingsAndGetSelectedButtonFindsIt()
    {
        AdvRadioButton r1 = new AdvRadioButton(), r2 = new AdvRadioButton(), r3 = new AdvRadioButton(), other = new AdvRadioButton();
        new Panel().Controls.AddRange(new Control[] { r1, r2, r3 });
        new Panel().Controls.Add(other);
        other.Selected = true;
        Assert.Null(r1.getSelectedButton());

        Raise(r2, "OnClick", EventArgs.Empty);
        Assert.Same(r2, r1.getSelectedButton());
        r3.Selected = true;
        Assert.False(r2.Selected);
        Assert.Same(r3, r1.getSelectedButton());
        Raise(r3, "OnClick", EventArgs.Empty);
        Assert.True(r3.Selected, "a click never clears");
        Assert.True(other.Selected, "another container is another group");
        r3.Selected = false;
        Assert.Null(r1.getSelectedButton());
        new AdvRadioButton().Selected = true; // no parent, no group: nothing to clear
    }

    // Circle (blue) with or without WordWrap; dot (red) inside it only when selected.
    [Theory]
    [InlineData(true, true)]
    [InlineData(true, false)]
    [InlineData(false, true)]
    public void RadioButtonDrawsCircleAndDotWhenSelected(bool wrap, bool selected)
    {
        var r = OnWhite(new AdvRadioButton { WordWrap = wrap, Selected = selected, CircleColor = Color.Blue, RadioColor = Color.Red }, 90, 40, "Pick");
        var b = Render(r);
        Assert.False(Ink(b, Blue).IsEmpty);
        Assert.Equal(selected, Red(b.GetPixel(6, 40 / 2 - 6 + 6)));
        Assert.True(Ink(b, Dark).Left >= 14);
    }

    // Three words, each too wide to share a line: height = 3 lines + the control's buffer.
    [Theory]
    [InlineData("label", true, 0)]
    [InlineData("button", true, 0)]
    [InlineData("check", true, 18)]
    [InlineData("radio", true, 18)]
    [InlineData("label", false, 0)]
    public void RecalcHeightFitsHeightToWrappedText(string kind, bool wrap, int buffer)
    {
        Control c = kind == "label" ? new AdvLabel { WordWrap = wrap } : kind == "button" ? (Control)new AdvButton()
            : kind == "check" ? (Control)new AdvCheckBox() : new AdvRadioButton();
        c.Text = "wwwwwwww wwwwwwww wwwwwwww";
        using (var g = c.CreateGraphics()) c.Width = (int)(g.MeasureString("wwwwwwww", c.Font).Width * 1.5) + buffer;
        c.Height = 5;
        c.GetType().GetMethod("RecalcHeight").Invoke(c, null);
        Assert.Equal(wrap ? 3 * LineHeight(c) + buffer : c.Font.Height + buffer, c.Height);
    }
}
