/*
 * Draws a panel with a title band across the top and a body below it. Each part is filled with a
 * solid color, a two-color stripe pattern, or a gradient that fades from its color toward the
 * control's BackColor. Every property setter stores its value and calls Invalidate, so all drawing
 * happens in OnPaint, which fills and outlines the title band, draws the title text with an
 * optional offset shadow, then fills and outlines the body. Gradients come from
 * DesenhaRetanguloDegrade, which colors one-pixel strips through CorOpacity and tiles them across
 * the rectangle; stripes come from DesenhaRetanguloDuasCores.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace Lorranex
{
    /// <summary>
    /// The title band covers rows 0 to TamTitulo-1 and the body covers the rows below it down to
    /// Height-1.
    /// </summary>
    public class SmartPanel : Panel
    {
        private String Titulo;
        private Font FonteTitulo;
        private Int32 TamTitulo;
        private Int32 Recuo;
        private Color CorTitulo;
        private Color CorFundoTitulo;
        private Color CorBordaTitulo;
        /// <summary>
        /// Gradient mode for the title band, followed by how far, from 0 to 1, its far end fades
        /// toward BackColor; the body has the same pair further down.
        /// </summary>
        private ModoDegrade PossuiDegradeTitulo;
        private Double MaxDegradeTitulo;
        private Boolean Possui2CoresTitulo;
        private Color Cor2Titulo;
        private ModoDegrade PossuiDegradeCorpo;
        private Double MaxDegradeCorpo;
        private Boolean Possui2CoresCorpo;
        private Color Cor2Corpo;
        private Boolean PossuiSombraTitulo;
        private Color CorSombraTitulo;
        private Bitmap BitMapTitulo;
        private Bitmap BitMap2Titulo;
        private Bitmap BitMapCorpo;
        private Bitmap BitMap2Corpo;
        /// <summary>
        /// Body border and fill colors. The body fill is separate from the control's BackColor, and
        /// BackColor is what every gradient fades toward.
        /// </summary>
        private Color CorBorda;
        private Color CorFundo;

        /// <summary>
        /// The defaults give a 100 by 100 panel with a 20-pixel navy title band and a white body,
        /// with no gradient, stripes or shadow. BackColor is white, so gradients fade toward white
        /// until it is changed.
        /// </summary>
        public SmartPanel()
        {
            CorBorda = Color.Black;
            CorFundo = Color.White;
            PossuiDegradeCorpo = ModoDegrade.none;
            MaxDegradeCorpo = 1.0;
            Possui2CoresCorpo = false;
            Cor2Corpo = Color.White;
            PossuiDegradeTitulo = ModoDegrade.none;
            MaxDegradeTitulo = 1.0;
            Possui2CoresTitulo = false;
            Cor2Titulo = Color.White;
            PossuiSombraTitulo = false;
            CorSombraTitulo = Color.Black;
            BitMapTitulo = null;
            BitMap2Titulo = null;
            BitMapCorpo = null;
            BitMap2Corpo = null;
            CorFundoTitulo = Color.Navy;
            CorBordaTitulo = Color.Black;
            CorTitulo = Color.White;
            Recuo = 5;
            TamTitulo = 20;
            Titulo = "";
            FonteTitulo = new Font(FontFamily.GenericSansSerif, 9);

            this.Size = new Size(100, 100);
            this.BackColor = Color.White;
        }

        /// <summary>
        /// Like every setter in this class, it stores the value and invalidates the control so
        /// OnPaint redraws with it.
        /// </summary>
        public ModoDegrade SetTitleBackgroundGradient
        {
            get { return PossuiDegradeTitulo; }
            set
            {
                PossuiDegradeTitulo = value;
                BitMapTitulo = null;
                BitMap2Titulo = null;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Values outside 0 to 1 are not clamped to the nearest end; they reset to 1.0, so both 1.5
        /// and -0.2 give 1.0. NaN fails both comparisons and also gives 1.0.
        /// </summary>
        public Double TitleMaxBackgroundGradient
        {
            get { return MaxDegradeTitulo; }
            set
            {
                if (value >= 0.0 && value <= 1.0)
                    MaxDegradeTitulo = value;
                else
                    MaxDegradeTitulo = 1.0;
                BitMapTitulo = null;
                BitMap2Titulo = null;
                this.Invalidate();
            }
        }

        public Color TitleBackgroundColor2
        {
            get { return Cor2Titulo; }
            set
            {
                BitMap2Titulo = null;
                Cor2Titulo = value;
                this.Invalidate();
            }
        }

        /// <summary>
        /// When true, the title uses both TitleBackgroundColor and TitleBackgroundColor2. Without a
        /// gradient that is a two-rows-to-one stripe pattern; with a gradient, the rows alternate
        /// one by one.
        /// </summary>
        public Boolean SetTitleBackgroundColor2
        {
            get { return Possui2CoresTitulo; }
            set
            {
                BitMap2Titulo = null;
                Possui2CoresTitulo = value;
                this.Invalidate();
            }
        }

        public Color TitleBackgroundColor
        {
            get { return CorFundoTitulo; }
            set
            {
                CorFundoTitulo = value;
                BitMapTitulo = null;
                this.Invalidate();
            }
        }

        public Color TitleBorderColor
        {
            get { return CorBordaTitulo; }
            set
            {
                CorBordaTitulo = value;
                this.Invalidate();
            }
        }

        public Boolean SetShadow
        {
            get { return PossuiSombraTitulo; }
            set
            {
                PossuiSombraTitulo = value;
                this.Invalidate();
            }
        }

        public Color ShadowColor
        {
            get { return CorSombraTitulo; }
            set
            {
                CorSombraTitulo = value;
                this.Invalidate();
            }
        }

        public Font FontTitle
        {
            get { return FonteTitulo; }
            set
            {
                FonteTitulo = value;
                this.Invalidate();
            }
        }

        public Color TituloForeColor
        {
            get { return CorTitulo; }
            set
            {
                CorTitulo = value;
                this.Invalidate();
            }
        }

        public String TitleText
        {
            get { return Titulo; }
            set
            {
                Titulo = value;
                this.Invalidate();
            }
        }


        /// <summary>
        /// This is the title band height in pixels and also the y where the body begins. The body
        /// height is Height minus this minus one, so a value at or above Height leaves the body no
        /// positive height.
        /// </summary>
        public Int32 SetTitleHeigthArea
        {
            get { return TamTitulo; }
            set
            {
                TamTitulo = value;
                this.Invalidate();
            }
        }


        /// <summary>
        /// X offset of the title text from the left edge. The shadow copies are drawn 1 and 2
        /// pixels further right and down.
        /// </summary>
        public Int32 TitleIndent
        {
            get { return Recuo; }
            set
            {
                Recuo = value;
                this.Invalidate();
            }
        }

        public ModoDegrade BodyBackgroudGradient
        {
            get { return PossuiDegradeCorpo; }
            set
            {
                PossuiDegradeCorpo = value;
                BitMapCorpo = null;
                BitMap2Corpo = null;
                this.Invalidate();
            }
        }

        /// <summary>
        /// Same rule as the title: anything outside 0 to 1, including NaN, becomes 1.0.
        /// </summary>
        public Double BodyMaxBackgroundGradient
        {
            get { return MaxDegradeCorpo; }
            set
            {
                if (value >= 0.0 && value <= 1.0)
                    MaxDegradeCorpo = value;
                else
                    MaxDegradeCorpo = 1.0;
                BitMapCorpo = null;
                BitMap2Corpo = null;
                this.Invalidate();
            }
        }

        public Color BodyBackgroundColor2
        {
            get { return Cor2Corpo; }
            set
            {
                Cor2Corpo = value;
                BitMap2Corpo = null;
                this.Invalidate();
            }
        }

        public Boolean SetBodyBackgroundColor2
        {
            get { return Possui2CoresCorpo; }
            set
            {
                Possui2CoresCorpo = value;
                BitMap2Corpo = null;
                this.Invalidate();
            }
        }

        public Color BodyBackgroundColor
        {
            get { return CorFundo; }
            set
            {
                CorFundo = value;
                BitMapCorpo = null;
                this.Invalidate();
            }
        }

        public Color BodyBorderColor
        {
            get { return CorBorda; }
            set
            {
                CorBorda = value;
                this.Invalidate();
            }
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            Rectangle Rect;
            // Width and height are one less than the band because DrawRectangle covers width+1
            // pixels. With Width 100 and TamTitulo 20 the outline spans x 0..99 and y 0..19,
            // inside the client area.
            Rect = new Rectangle(0, 0, Width - 1, TamTitulo - 1);

            // With only one color, the gradient gets the same color twice, so both strips it
            // alternates between are identical and the result is a plain fade.
            if (PossuiDegradeTitulo != ModoDegrade.none)
                if (Possui2CoresTitulo)
                    DesenhaRetanguloDegrade(e.Graphics, BitMapTitulo, BitMap2Titulo, CorFundoTitulo, Cor2Titulo, Rect, MaxDegradeTitulo, PossuiDegradeTitulo);
                else
                    DesenhaRetanguloDegrade(e.Graphics, BitMapTitulo, BitMap2Titulo, CorFundoTitulo, CorFundoTitulo, Rect, MaxDegradeTitulo, PossuiDegradeTitulo);
            else
                if (Possui2CoresTitulo)
                DesenhaRetanguloDuasCores(e.Graphics, CorFundoTitulo, Cor2Titulo, Rect);
            else
                using (SolidBrush b = new SolidBrush(CorFundoTitulo))
                    e.Graphics.FillRectangle(b, Rect);

            // The outline is drawn after the fill so it covers the fill's outer pixels, including
            // strip pixels the gradient writes onto the edge lines.
            using (Pen p = new Pen(CorBordaTitulo))
                e.Graphics.DrawRectangle(p, Rect);

            // This centers the text vertically in the band: with TamTitulo 20 and a measured
            // height of 14, m is 3. Text taller than the band gives a negative m and starts above
            // y 0.
            SizeF s = e.Graphics.MeasureString(Titulo, FonteTitulo);
            Single m = (TamTitulo - s.Height) / 2;

            // Both shadow copies are drawn before the main text, so the text paints over them and
            // leaves a two-pixel trail down and to the right.
            if (PossuiSombraTitulo)
            {
                SolidBrush b = new SolidBrush(CorSombraTitulo);
                e.Graphics.DrawString(Titulo, FonteTitulo, b, Recuo + 1, m + 1);
                e.Graphics.DrawString(Titulo, FonteTitulo, b, Recuo + 2, m + 2);
                b.Dispose();
            }

            using (SolidBrush b = new SolidBrush(CorTitulo))
                e.Graphics.DrawString(Titulo, FonteTitulo, b, Recuo, m);

            // The body starts on the row just below the title outline. For a 100 by 100 panel with
            // TamTitulo 20, its outline spans y 20..99.
            Rect = new Rectangle(0, TamTitulo, Width - 1, Height - TamTitulo - 1);

            if (PossuiDegradeCorpo != ModoDegrade.none)
                if (Possui2CoresCorpo)
                    DesenhaRetanguloDegrade(e.Graphics, BitMapCorpo, BitMap2Corpo, CorFundo, Cor2Corpo, Rect, MaxDegradeCorpo, PossuiDegradeCorpo);
                else
                    DesenhaRetanguloDegrade(e.Graphics, BitMapCorpo, BitMap2Corpo, CorFundo, CorFundo, Rect, MaxDegradeCorpo, PossuiDegradeCorpo);
            else
                if (Possui2CoresCorpo)
                DesenhaRetanguloDuasCores(e.Graphics, CorFundo, Cor2Corpo, Rect);
            else
                using (SolidBrush b = new SolidBrush(CorFundo))
                    e.Graphics.FillRectangle(b, Rect);

            using (Pen p = new Pen(CorBorda))
                e.Graphics.DrawRectangle(p, Rect);
        }

        /// <summary>
        /// Builds a one-pixel strip that fades along the gradient direction, then repeats it across
        /// the other axis. The strip alternates between the Cor1 and Cor2 versions, so two
        /// different colors give stripes. A null bitmap makes it rebuild both strips from the
        /// current size and settings; both strips are disposed once drawn.
        /// </summary>
        private void DesenhaRetanguloDegrade(Graphics g, Bitmap bFundo, Bitmap bFundo2, Color Cor1, Color Cor2, Rectangle rect, Double Max, ModoDegrade Modo)
        {
            // h first holds the strip length along the gradient axis (half of it for bump modes),
            // then is reused for the rectangle's extent across that axis.
            Int32 i, h = 0;
            Double Max2, Opacidade;

            Max2 = 1.0 - Max;

            switch (Modo)
            {
                case ModoDegrade.HorizontalToEnd:
                case ModoDegrade.HorizontalToStart:
                    h = rect.Width;
                    break;
                case ModoDegrade.VerticalToDown:
                case ModoDegrade.VerticalToUp:
                    h = rect.Height;
                    break;
                // Bump modes build a strip of twice h, mirrored around its middle, so h is half
                // the width rounded up. Width 7 gives h 4 and an 8-pixel strip; width 6 gives h 3
                // and a 6-pixel strip.
                case ModoDegrade.HorizontalBump:
                case ModoDegrade.HorizontalBumpToEnd:
                    h = rect.Width / 2;
                    if (rect.Width % 2 == 1) h++;
                    break;
                case ModoDegrade.VerticalBump:
                case ModoDegrade.VerticalBumpToEnd:
                    h = rect.Height / 2;
                    if (rect.Height % 2 == 1) h++;
                    break;
            }

            // A band or body with no length along the axis has nothing to fill.
            if (h <= 0)
                return;

            if (bFundo == null || bFundo2 == null)
            {
                // Reaching here means Modo matched a case above, because any other value left h at
                // 0 and returned. So this switch always assigns both bitmaps.
                switch (Modo)
                {
                    case ModoDegrade.HorizontalToEnd:
                    case ModoDegrade.HorizontalToStart:
                        bFundo = new Bitmap(h, 1);
                        bFundo2 = new Bitmap(h, 1);
                        break;
                    case ModoDegrade.VerticalToDown:
                    case ModoDegrade.VerticalToUp:
                        bFundo = new Bitmap(1, h);
                        bFundo2 = new Bitmap(1, h);
                        break;
                    case ModoDegrade.HorizontalBump:
                    case ModoDegrade.HorizontalBumpToEnd:
                        bFundo = new Bitmap(h * 2, 1);
                        bFundo2 = new Bitmap(h * 2, 1);
                        break;
                    case ModoDegrade.VerticalBump:
                    case ModoDegrade.VerticalBumpToEnd:
                        bFundo = new Bitmap(1, h * 2);
                        bFundo2 = new Bitmap(1, h * 2);
                        break;
                }

                for (i = 0; i < h; i++)
                {
                    // With Max2 = 1 - Max, each pixel's opacity is 1 - i/h*Max: full color at i 0,
                    // falling linearly toward 1 - Max. With Max 1.0 and h 4 the opacities are 1.0,
                    // 0.75, 0.5, 0.25; with Max 0.4 they are 1.0, 0.9, 0.8, 0.7.
                    Opacidade = (Double)i / h * Max;
                    Color C = CorOpacity(Max - Opacidade + Max2, Cor1);
                    Color C2 = CorOpacity(Max - Opacidade + Max2, Cor2);
                    // i is the distance from the strongest point. HorizontalToEnd and
                    // VerticalToDown put full color at the left or top, and HorizontalToStart and
                    // VerticalToUp put it at the right or bottom. Bump modes write outward from
                    // the middle pixels h-1 and h, so the center is strongest. BumpToEnd modes
                    // write inward from both ends, so the edges are strongest and the center
                    // faintest.
                    switch (Modo)
                    {
                        case ModoDegrade.HorizontalToEnd:
                            bFundo.SetPixel(i, 0, C);
                            bFundo2.SetPixel(i, 0, C2);
                            break;
                        case ModoDegrade.HorizontalToStart:
                            bFundo.SetPixel(h - i - 1, 0, C);
                            bFundo2.SetPixel(h - i - 1, 0, C2);
                            break;
                        case ModoDegrade.VerticalToUp:
                            bFundo.SetPixel(0, h - i - 1, C);
                            bFundo2.SetPixel(0, h - i - 1, C2);
                            break;
                        case ModoDegrade.VerticalToDown:
                            bFundo.SetPixel(0, i, C);
                            bFundo2.SetPixel(0, i, C2);
                            break;
                        case ModoDegrade.HorizontalBump:
                            bFundo.SetPixel(h + i, 0, C);
                            bFundo2.SetPixel(h + i, 0, C2);
                            bFundo.SetPixel(h - i - 1, 0, C);
                            bFundo2.SetPixel(h - i - 1, 0, C2);
                            break;
                        case ModoDegrade.VerticalBump:
                            bFundo.SetPixel(0, h + i, C);
                            bFundo2.SetPixel(0, h + i, C2);
                            bFundo.SetPixel(0, h - i - 1, C);
                            bFundo2.SetPixel(0, h - i - 1, C2);
                            break;
                        case ModoDegrade.HorizontalBumpToEnd:
                            bFundo.SetPixel(i, 0, C);
                            bFundo2.SetPixel(i, 0, C2);
                            bFundo.SetPixel(h * 2 - i - 1, 0, C);
                            bFundo2.SetPixel(h * 2 - i - 1, 0, C2);
                            break;
                        case ModoDegrade.VerticalBumpToEnd:
                            bFundo.SetPixel(0, i, C);
                            bFundo2.SetPixel(0, i, C2);
                            bFundo.SetPixel(0, h * 2 - i - 1, C);
                            bFundo2.SetPixel(0, h * 2 - i - 1, C2);
                            break;
                    }
                }
            }

            // Now h is the number of rows (horizontal modes) or columns (vertical modes) to tile
            // the strip across.
            switch (Modo)
            {
                case ModoDegrade.HorizontalToEnd:
                case ModoDegrade.HorizontalToStart:
                case ModoDegrade.HorizontalBump:
                case ModoDegrade.HorizontalBumpToEnd:
                    h = rect.Height;
                    break;
                case ModoDegrade.VerticalToDown:
                case ModoDegrade.VerticalToUp:
                case ModoDegrade.VerticalBump:
                case ModoDegrade.VerticalBumpToEnd:
                    h = rect.Width;
                    break;
            }

            // Tiling starts at index 1 and shifts the strip by 1 along its own axis, leaving row
            // or column 0 to the outline OnPaint draws afterward. Odd indexes use the Cor1 strip
            // and even ones the Cor2 strip, so different colors give one-pixel alternating
            // stripes.
            for (i = 1; i < h; i++)
                switch (Modo)
                {
                    case ModoDegrade.HorizontalToEnd:
                    case ModoDegrade.HorizontalToStart:
                    case ModoDegrade.HorizontalBump:
                    case ModoDegrade.HorizontalBumpToEnd:
                        if (i % 2 == 1)
                            g.DrawImage(bFundo, 1 + rect.Left, i + rect.Top);
                        else
                            g.DrawImage(bFundo2, 1 + rect.Left, i + rect.Top);
                        break;
                    case ModoDegrade.VerticalToDown:
                    case ModoDegrade.VerticalToUp:
                    case ModoDegrade.VerticalBump:
                    case ModoDegrade.VerticalBumpToEnd:
                        if (i % 2 == 1)
                            g.DrawImage(bFundo, i + rect.Left, 1 + rect.Top);
                        else
                            g.DrawImage(bFundo2, i + rect.Left, 1 + rect.Top);
                        break;
                }

            bFundo.Dispose();
            bFundo2.Dispose();
        }

        /// <summary>
        /// Blends Cor with the control's BackColor, using Opacity, clamped to 0..1, as Cor's
        /// weight, and truncates each channel. The result is always opaque. For example, navy
        /// (0,0,128) over white at 0.5 gives (127,127,191).
        /// </summary>
        private Color CorOpacity(Double Opacity, Color Cor)
        {
            Double r, g, b, r2, g2, b2, iOpacity;

            if (Opacity > 1.0)
                Opacity = 1.0;
            if (Opacity < 0.0)
                Opacity = 0.0;

            iOpacity = 1.0 - Opacity;

            r = Cor.R * Opacity;
            g = Cor.G * Opacity;
            b = Cor.B * Opacity;

            r2 = BackColor.R * iOpacity;
            g2 = BackColor.G * iOpacity;
            b2 = BackColor.B * iOpacity;

            Int32 R_, G_, B_;

            R_ = (Int32)(r + r2);
            if (R_ > 255)
                R_ = 255;
            G_ = (Int32)(g + g2);
            if (G_ > 255)
                G_ = 255;
            B_ = (Int32)(b + b2);
            if (B_ > 255)
                B_ = 255;

            return (Color.FromArgb(R_, G_, B_));
        }

        /// <summary>
        /// Draws horizontal lines row by row in a repeating three-row pattern: two rows of Cor1,
        /// then one of Cor2. For a body with Top 20, rows 20 and 21 get Cor1, row 22 gets Cor2, and
        /// row 23 starts over with Cor1. Lines run from x 0 to rect.Width regardless of rect.Left,
        /// which suits both callers' rectangles because they start at x 0.
        /// </summary>
        private void DesenhaRetanguloDuasCores(Graphics g, Color Cor1, Color Cor2, Rectangle rect)
        {
            Pen p1 = new Pen(Cor1);
            Pen p2 = new Pen(Cor2);

            for (Int32 i = 0; i < rect.Height; i++)
            {
                Pen p;

                if (i % 3 == 0 || i % 3 == 1)
                    p = p1;
                else
                    p = p2;

                g.DrawLine(p, 0, i + rect.Top, rect.Width, i + rect.Top);
            }

            p1.Dispose();
            p2.Dispose();
        }

        /// <summary>
        /// Invalidates the whole control, because every rectangle and strip length in OnPaint comes
        /// from Width and Height.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            this.Invalidate();
        }
    }

    /// <summary>
    /// none selects a solid or striped fill. Each other value picks which end, middle or edges of
    /// the rectangle get full color, as laid out in DesenhaRetanguloDegrade.
    /// </summary>
    public enum ModoDegrade
    {
        none,
        HorizontalToEnd,
        HorizontalToStart,
        VerticalToDown,
        VerticalToUp,
        HorizontalBump,
        VerticalBump,
        HorizontalBumpToEnd,
        VerticalBumpToEnd
    }
}
