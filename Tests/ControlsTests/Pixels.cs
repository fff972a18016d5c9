using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;

// Renders a control through its own OnPaint (DrawToBitmap) and reads what it drew.
static class Pixels
{
    public static Bitmap Render(Control c)
    {
        var b = new Bitmap(c.Width, c.Height);
        c.DrawToBitmap(b, new Rectangle(0, 0, c.Width, c.Height));
        return b;
    }

    // Bounding box of the pixels that match, within area (whole bitmap if empty); Empty if none.
    public static Rectangle Ink(Bitmap b, Func<Color, bool> match, Rectangle area = default(Rectangle))
    {
        if (area.IsEmpty) area = new Rectangle(0, 0, b.Width, b.Height);
        int l = int.MaxValue, t = int.MaxValue, r = -1, bt = -1;
        for (int y = area.Top; y < area.Bottom; y++)
            for (int x = area.Left; x < area.Right; x++)
                if (match(b.GetPixel(x, y)))
                { l = Math.Min(l, x); t = Math.Min(t, y); r = Math.Max(r, x); bt = Math.Max(bt, y); }
        return r < 0 ? Rectangle.Empty : Rectangle.FromLTRB(l, t, r + 1, bt + 1);
    }

    public static bool Dark(Color c) { return c.R < 100 && c.G < 100 && c.B < 100; }
    public static bool Red(Color c) { return c.R > 200 && c.G < 80 && c.B < 80; }
    public static bool Blue(Color c) { return c.R < 80 && c.G < 80 && c.B > 200; }

    public static bool Near(Color c, Color want, int tol = 8)
    {
        return Math.Abs(c.R - want.R) <= tol && Math.Abs(c.G - want.G) <= tol && Math.Abs(c.B - want.B) <= tol;
    }

    // Raises a protected input handler (OnClick, OnMouseDown, ...) as the message loop would.
    public static void Raise(Control c, string handler, EventArgs e)
    {
        typeof(Control).GetMethod(handler, BindingFlags.Instance | BindingFlags.NonPublic, null, new[] { e.GetType() }, null)
            .Invoke(c, new object[] { e });
    }
}
