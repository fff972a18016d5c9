/*
 * Two owner-drawn Windows Forms controls, a label and a push button, paint their own background,
 * border and text in OnPaint, and wrap text word by word to the control width when WordWrap is
 * set. Every property declared here stores its value and calls Invalidate, and resize and text
 * changes also invalidate, so each repaint uses the current settings. Each control raises its own
 * Paint event before, after or instead of its built-in drawing, as PaintType selects. The button
 * also tracks a pressed state from mouse down and up, which swaps its colors and, for the 3D
 * styles, shifts the face and text. Constructors that take no height hand sizing to
 * AdvUtils.resizeControl.
 */
using System;
using System.Drawing;
using System.Windows.Forms;

namespace jalderen.controls.mobile
{
    /// <summary>
    /// Label drawn entirely in OnPaint, with a configurable border color, left, center or right
    /// alignment, and optional word wrapping.
    /// </summary>
    public class AdvLabel : Control
    {

        #region Events

        /// <summary>
        /// This declaration hides the inherited Paint event, so handlers attached through an
        /// AdvLabel reference are called from OnPaint at the point PaintType chooses.
        /// </summary>
        public event PaintEventHandler Paint;

        #endregion

        #region Private Members

        private Color p_borderColor;
        private BorderStyle p_borderStyle;
        private ContentAlignment p_textAlign;
        private bool p_wordWrap;
        /// <summary>
        /// Decides whether Paint handlers run before the built-in drawing, after it, or in place of
        /// it.
        /// </summary>
        private UserPaintType p_paintType;




        #endregion

        #region Object Constructors

        /// <summary>
        /// Defaults: Tahoma 9, a white single-line border, top-left alignment, wrapping on, and
        /// user painting after the built-in drawing.
        /// </summary>
        public AdvLabel()
        {
            p_borderStyle = BorderStyle.FixedSingle;
            p_textAlign = ContentAlignment.TopLeft;
            p_wordWrap = true;
            Font = new Font("Tahoma", 9, FontStyle.Regular);
            p_borderColor = Color.White;
            p_paintType = UserPaintType.UserPaintAfter;
        }
        /// <summary>
        /// Uses the caller's size as given and runs no automatic resizing.
        /// </summary>
        public AdvLabel(int x, int y, int width, int height, Font cntrlFont, string cntrlText, bool wordWrap)
        {
            Location = new Point(x, y);
            Width = width;
            Height = height;
            Font = cntrlFont;
            Text = cntrlText;
            p_borderStyle = BorderStyle.FixedSingle;
            p_textAlign = ContentAlignment.TopLeft;
            p_wordWrap = wordWrap;
            p_borderColor = Color.White;
            p_paintType = UserPaintType.UserPaintAfter;
        }

        /// <summary>
        /// No height is passed; the resize call runs last, so it sees the Font, Text, Width and
        /// word-wrap flag already assigned.
        /// </summary>
        public AdvLabel(int x, int y, int width, Font cntrlFont, string cntrlText, bool wordWrap)
        {
            this.Location = new Point(x, y);
            this.Width = width;
            this.Font = cntrlFont;
            this.Text = cntrlText;
            p_borderStyle = BorderStyle.FixedSingle;
            p_textAlign = ContentAlignment.TopLeft;
            p_wordWrap = wordWrap;
            p_borderColor = Color.White;
            p_paintType = UserPaintType.UserPaintAfter;
            AdvUtils.resizeControl(this, wordWrap, 0);


        }
        #endregion


        /// <summary>
        /// Defines the alignment of the text in client area of the control
        /// </summary>
        public ContentAlignment TextAlign
        {
            get { return p_textAlign; }
            // Each setter here follows the same pattern: store the value, then Invalidate so the
            // next paint reflects it.
            set { p_textAlign = value; Invalidate(); }
        }

        /// <summary>
        /// Defines if the label text will be wordwraped or not.
        /// </summary>
        public bool WordWrap
        {
            get { return p_wordWrap; }
            set { p_wordWrap = value; Invalidate(); }
        }




        /// <summary>
        /// Defines the border style of the label control
        /// </summary>
        public BorderStyle BorderStyle
        {
            get { return p_borderStyle; }
            set { p_borderStyle = value; Invalidate(); }
        }

        /// <summary>
        /// Defines the border color of the label
        /// </summary>
        public Color BorderColor
        {
            get { return p_borderColor; }
            set { p_borderColor = value; Invalidate(); }
        }

        public UserPaintType PaintType { get { return p_paintType; } set { p_paintType = value; Invalidate(); } }
        #region Utility Functions

        /// <summary>
        /// Hands sizing to AdvUtils.resizeControl with the current WordWrap value; call it after
        /// changing Text or Font if the height should follow.
        /// </summary>
        public void RecalcHeight()
        {
            AdvUtils.resizeControl(this, this.WordWrap, 0);
        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// Order of work: optional user painting first, then background, border and text unless
        /// PaintType is UserPaintOnly, then optional user painting last, then the base handler.
        /// </summary>
        protected override void OnPaint(PaintEventArgs pe)
        {
            if (PaintType == UserPaintType.UserPaintBefore || PaintType == UserPaintType.UserPaintOnly)
                if (Paint != null)
                    Paint(this, pe);
            if (PaintType != UserPaintType.UserPaintOnly)
            {
                // Only Top* alignments draw text; any other ContentAlignment value leaves the text
                // undrawn, but the background and border are still painted.
                SolidBrush fgBrush = new SolidBrush(ForeColor);
                using (Brush back = new SolidBrush(BackColor)) pe.Graphics.FillRectangle(back, ClientRectangle);
                // FixedSingle draws its rectangle one pixel in from the right and bottom edges so
                // the whole outline lands inside the control; Fixed3D draws a plain rectangle in
                // BorderColor over the full client rectangle.
                if (BorderStyle == BorderStyle.FixedSingle)
                    using (Pen border = new Pen(BorderColor)) pe.Graphics.DrawRectangle(border, 0, 0, Width - 1, Height - 1);
                else if (BorderStyle == BorderStyle.Fixed3D)
                    using (Pen border = new Pen(BorderColor)) pe.Graphics.DrawRectangle(border, ClientRectangle);

                // The size of the unwrapped text gives the height used for every wrapped line, and
                // the width and height used for centering in the non-wrapped case.
                SizeF size = pe.Graphics.MeasureString(Text, Font);
                if (WordWrap)
                {
                    int lineHeight = (int)size.Height;
                    // Wrapping rewrites the words array in place: entries 0 to index become
                    // finished lines. This is safe because index never passes i, so no word is
                    // overwritten before it is read.
                    string[] words = Text.Split(' ');
                    int index = 0;//	index of the last word fit in the line
                    for (int i = 1; i < words.Length; i++)
                    {
                        string testLine = words[index] + " " + words[i];
                        size = pe.Graphics.MeasureString(testLine, Font);
                        // The comparison is strict, so a line exactly as wide as the control moves
                        // to the next line. A single word wider than the control gets a line of
                        // its own and is never split.
                        if (size.Width < Width)
                            words[index] = testLine;
                        else
                        {
                            index++;
                            words[index] = words[i];
                        }
                    }
                    int lines = index + 1;
                    int offsetY;
                    // When the lines fit, they are centered vertically. With a 14-pixel line
                    // height, 2 lines and Height 40, offsetY is (40 - 28) / 2 = 6, so the lines
                    // are drawn at y 6 and 20. When the lines overflow, drawing starts at the top
                    // and the rest is clipped.
                    if ((lineHeight * lines) > Height)
                        offsetY = 0;
                    else
                        offsetY = (Height - lineHeight * lines) / 2;
                    for (int idx = 0; idx < lines; idx++, offsetY += lineHeight)
                    {
                        // The TopRight and TopCenter cases measure each line again, because
                        // horizontal placement depends on that line's own width. A 2-pixel margin
                        // is kept on the left and right.
                        switch (TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, 2, offsetY);
                                break;
                            case ContentAlignment.TopRight:
                                size = pe.Graphics.MeasureString(words[idx], Font);
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, Width - size.Width - 2, offsetY);
                                break;
                            case ContentAlignment.TopCenter:
                                size = pe.Graphics.MeasureString(words[idx], Font);
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, (Width - size.Width) / 2, offsetY);
                                break;
                            default:
                                break;
                        }
                    }
                }
                else
                {
                    // Without wrapping, the text is drawn as one string centered vertically; the
                    // Top in the alignment name only selects the horizontal placement.
                    switch (TextAlign)
                    {
                        case ContentAlignment.TopCenter:
                            pe.Graphics.DrawString(Text, Font, fgBrush, (Width - size.Width) / 2, (Height - size.Height) / 2);
                            break;
                        case ContentAlignment.TopLeft:
                            pe.Graphics.DrawString(Text, Font, fgBrush, 2, (Height - size.Height) / 2);
                            break;
                        case ContentAlignment.TopRight:
                            pe.Graphics.DrawString(Text, Font, fgBrush, Width - size.Width - 2, (Height - size.Height) / 2);
                            break;
                        default:
                            break;
                    }
                }
                fgBrush.Dispose();
            }

            // Under UserPaintAfter, handlers draw over the finished label, so their output stays
            // visible.
            if (PaintType == UserPaintType.UserPaintAfter && Paint != null)
                Paint(this, pe);
            base.OnPaint(pe);

        }



        /// <summary>
        /// Wrapping and centering depend on Width and Height, so a resize must trigger a repaint or
        /// the old layout stays on screen.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            Invalidate();
            base.OnResize(e);
        }

        /// <summary>
        /// The label caches no layout, so a repaint is enough to show new text; the height does not
        /// change unless RecalcHeight is called.
        /// </summary>
        protected override void OnTextChanged(EventArgs e)
        {
            Invalidate();
            base.OnTextChanged(e);
        }
        /// <summary>
        /// Mouse, focus and key overrides in this class only forward to the base handlers.
        /// </summary>
        protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
        {

            base.OnMouseDown(e);
        }



        protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
        {

            base.OnMouseUp(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
        }
        #endregion
    }
}


////////////////////
//
//	Class AdvButton

////////////////////
namespace jalderen.controls.mobile
{
    /// <summary>
    /// Push button drawn in OnPaint in one of several shapes, with separate colors while pressed
    /// and the same word wrapping as AdvLabel.
    /// </summary>
    public class AdvButton : Control
    {

        #region Public Enumerations

        /// <summary>
        /// None is a flat fill, Normal adds a rectangular border, Rounded is an ellipse, and the 3D
        /// variants draw BorderColor as a shadow behind a face that moves when pressed.
        /// </summary>
        public enum ButtonStyles
        {
            None,
            Normal,
            Rounded,
            Normal3D,
            Rounded3D,
        };
        #endregion



        #region Events

        /// <summary>
        /// Hides the inherited Paint event; it is raised from OnPaint at the point PaintType
        /// chooses, just as in AdvLabel.
        /// </summary>
        public event PaintEventHandler Paint;

        #endregion

        #region Private Members

        private Color p_foreColorDown;
        private Color p_backColorDown;
        private Color p_borderColor;
        private ButtonStyles p_buttonStyle;
        private ContentAlignment p_textAlign;
        private bool p_wordWrap;
        private UserPaintType p_paintType;
        /// <summary>
        /// Set on mouse down and cleared on mouse up. It selects the Down colors and the face
        /// offset of the 3D styles.
        /// </summary>
        private bool p_pressed;

        #endregion

        #region Object Constructors

        /// <summary>
        /// Defaults: a light gray face that turns gray with white text when pressed, a black
        /// border, the Normal style, and wrapping on.
        /// </summary>
        public AdvButton()
        {
            p_textAlign = ContentAlignment.TopLeft;
            p_wordWrap = true;
            Font = new Font("Tahoma", 9, FontStyle.Regular);
            BackColor = Color.LightGray;
            p_backColorDown = Color.Gray;
            p_foreColorDown = Color.White;
            p_borderColor = Color.Black;
            p_buttonStyle = ButtonStyles.Normal;
            p_paintType = UserPaintType.UserPaintAfter;
            p_pressed = false;
        }

        public AdvButton(int x, int y, int width, int height, Font cntrlFont, string cntrlText, bool wordWrap)
        {
            Location = new Point(x, y);
            Width = width;
            Height = height;
            Font = cntrlFont;
            Text = cntrlText;
            p_wordWrap = wordWrap;
            p_textAlign = ContentAlignment.TopLeft;
            this.BackColor = Color.LightGray;
            p_backColorDown = Color.Gray;
            p_foreColorDown = Color.White;
            p_borderColor = Color.Black;
            p_buttonStyle = ButtonStyles.Normal;
            p_paintType = UserPaintType.UserPaintAfter;
            p_pressed = false;
        }

        public AdvButton(int x, int y, int width, Font cntrlFont, string cntrlText, bool wordWrap)
        {
            Location = new Point(x, y);
            Width = width;
            Font = cntrlFont;
            Text = cntrlText;
            p_wordWrap = wordWrap;
            p_textAlign = ContentAlignment.TopLeft;
            BackColor = Color.LightGray;
            p_backColorDown = Color.Gray;
            p_foreColorDown = Color.White;
            p_borderColor = Color.Black;
            p_buttonStyle = ButtonStyles.Normal;
            p_paintType = UserPaintType.UserPaintAfter;
            p_pressed = false;
            // Runs last, so the resizing sees the Font, Text, Width and word-wrap flag assigned
            // above.
            AdvUtils.resizeControl(this, wordWrap, 0);

        }
        #endregion

        /// <summary>
        /// Defines the alignment of the text in client area of the control
        /// </summary>
        public ContentAlignment TextAlign
        {
            get { return p_textAlign; }
            set { p_textAlign = value; Invalidate(); }
        }

        /// <summary>
        /// Defines if the label text will be wordwraped or not.
        /// </summary>
        public bool WordWrap
        {
            get { return p_wordWrap; }
            set { p_wordWrap = value; Invalidate(); }
        }

        /// <summary>
        /// Defines the style of the button
        /// </summary>
        public ButtonStyles ButtonStyle
        {
            get { return p_buttonStyle; }
            set { p_buttonStyle = value; Invalidate(); }
        }


        /// <summary>
        /// Defines the border color of the button
        /// </summary>
        public Color BorderColor
        {
            get { return p_borderColor; }
            set { p_borderColor = value; Invalidate(); }
        }

        /// <summary>
        /// Back color of the button when pressed.
        /// </summary>
        public Color BackColorDown
        {
            get { return p_backColorDown; }
            set { p_backColorDown = value; Invalidate(); }
        }

        /// <summary>
        /// Fore color of the button when pressed.
        /// </summary>
        public Color ForeColorDown
        {
            get { return p_foreColorDown; }
            set { p_foreColorDown = value; Invalidate(); }
        }

        public UserPaintType PaintType { get { return p_paintType; } set { p_paintType = value; Invalidate(); } }

        /// <summary>
        /// Public so code can show the pressed look without the mouse; the setter repaints at once.
        /// </summary>
        public bool Pressed { get { return p_pressed; } set { p_pressed = value; Invalidate(); } }
        #region Utility Functions

        public void RecalcHeight()
        {
            AdvUtils.resizeControl(this, this.WordWrap, 0);
        }
        #endregion

        #region Event Handlers

        /// <summary>
        /// Each style below sets width, height, offsetX and offsetY to describe the face rectangle,
        /// and the text code lays out and centers text inside that rectangle, not the whole
        /// control.
        /// </summary>
        protected override void OnPaint(PaintEventArgs pe)
        {
            if (PaintType == UserPaintType.UserPaintBefore || PaintType == UserPaintType.UserPaintOnly)
                if (Paint != null)
                    Paint(this, pe);
            if (PaintType != UserPaintType.UserPaintOnly)
            {
                // The brushes are chosen once from Pressed, so the fill and the text both switch
                // colors together.
                SolidBrush fgBrush;
                SolidBrush bkBrush;
                if (Pressed)
                {
                    fgBrush = new SolidBrush(ForeColorDown);
                    bkBrush = new SolidBrush(BackColorDown);
                }
                else
                {
                    fgBrush = new SolidBrush(ForeColor);
                    bkBrush = new SolidBrush(BackColor);
                }
                int offsetX = 0;
                int offsetY = 0;
                int width;
                int height;
                // The style decides how the background is filled and how much of the control is
                // left for text.
                switch (ButtonStyle)
                {
                    case ButtonStyles.None:
                        pe.Graphics.FillRectangle(bkBrush, 0, 0, Width, Height);
                        width = Width;
                        height = Height;
                        break;
                    // The border is drawn at Width - 1 and Height - 1 to stay inside the control,
                    // and the text area shrinks by the same pixel.
                    case ButtonStyles.Normal:
                        pe.Graphics.FillRectangle(bkBrush, 0, 0, Width, Height);
                        using (Pen border = new Pen(BorderColor)) pe.Graphics.DrawRectangle(border, 0, 0, Width - 1, Height - 1);
                        width = Width - 1;
                        height = Height - 1;
                        break;
                    case ButtonStyles.Rounded:
                        // The whole control is filled with the parent's back color first, so the
                        // corners outside the ellipse match what is behind the button.
                        using (Brush corners = new SolidBrush(Parent.BackColor)) pe.Graphics.FillRectangle(corners, 0, 0, Width, Height);
                        pe.Graphics.FillEllipse(bkBrush, 0, 0, Width - 1, Height - 1);
                        using (Pen border = new Pen(BorderColor)) pe.Graphics.DrawEllipse(border, 0, 0, Width - 1, Height - 1);
                        width = Width - 1;
                        height = Height - 1;
                        break;
                    // The shadow fills the whole control, then a face smaller by 3 pixels is laid
                    // over it. Unpressed, the face starts at 1, leaving 1 pixel of shadow on the
                    // top and left and 2 pixels on the right and bottom. Pressed, it starts at 2,
                    // which reverses the margins. For Width 80, the face spans x 1 to 78 unpressed
                    // and x 2 to 79 pressed.
                    case ButtonStyles.Normal3D:
                        using (Brush shadow = new SolidBrush(BorderColor)) pe.Graphics.FillRectangle(shadow, 0, 0, Width, Height);
                        if (Pressed)
                        {
                            pe.Graphics.FillRectangle(bkBrush, 2, 2, Width - 3, Height - 3);
                            width = Width - 3;
                            height = Height - 3;
                            offsetX = 2;
                            offsetY = 2;
                        }
                        else
                        {
                            pe.Graphics.FillRectangle(bkBrush, 1, 1, Width - 3, Height - 3);
                            width = Width - 3;
                            height = Height - 3;
                            offsetX = 1;
                            offsetY = 1;
                        }
                        break;
                    // Same idea with ellipses: the shadow ellipse fills the control, and the face,
                    // 4 pixels smaller, moves from offset 1 to offset 3 when pressed, so it shifts
                    // by 2 pixels.
                    case ButtonStyles.Rounded3D:
                        using (Brush corners = new SolidBrush(Parent.BackColor)) pe.Graphics.FillRectangle(corners, 0, 0, Width, Height);
                        using (Brush shadow = new SolidBrush(BorderColor)) pe.Graphics.FillEllipse(shadow, 0, 0, Width - 1, Height - 1);
                        if (Pressed)
                        {
                            pe.Graphics.FillEllipse(bkBrush, 3, 3, Width - 4, Height - 4);
                            width = Width - 4;
                            height = Height - 4;
                            offsetX = 3;
                            offsetY = 3;
                        }
                        else
                        {
                            pe.Graphics.FillEllipse(bkBrush, 1, 1, Width - 4, Height - 4);
                            width = Width - 4;
                            height = Height - 4;
                            offsetX = 1;
                            offsetY = 1;
                        }
                        break;
                    default:
                        width = Width;
                        height = Height;
                        break;
                }
                // The text is measured as one line; its height becomes the line height for
                // wrapping and the height used for centering without wrapping.
                SizeF size = pe.Graphics.MeasureString(Text, Font);
                if (WordWrap)
                {
                    int lineHeight = (int)size.Height;
                    string[] words = Text.Split(' ');
                    int index = 0;//	index of the last word fit in the line
                    for (int i = 1; i < words.Length; i++)
                    {
                        string testLine = words[index] + " " + words[i];
                        // Consecutive spaces make Split return empty strings. Trim removes the
                        // extra space such an entry would leave at either end of the joined line.
                        testLine = testLine.Trim();
                        size = pe.Graphics.MeasureString(testLine, Font);
                        // Lines are compared against the face width for the style, not the control
                        // width, so 3D and bordered buttons wrap a little earlier.
                        if (size.Width < width)
                            words[index] = testLine;
                        else
                        {
                            index++;
                            words[index] = words[i];
                        }
                    }
                    int lines = index + 1;
                    int lineY;
                    // As in AdvLabel, the lines are centered when they fit. offsetY is added so
                    // the text follows the face when it moves on press; lines that overflow start
                    // at the face's top edge.
                    if ((lineHeight * lines) > height)
                        lineY = offsetY;
                    else
                        lineY = (height - lineHeight * lines) / 2 + offsetY;
                    // Each drawn line adds offsetX as well, so left, right and center placement
                    // all move with the pressed face.
                    for (int idx = 0; idx < lines; idx++, lineY += lineHeight)
                    {
                        switch (p_textAlign)
                        {
                            case ContentAlignment.TopLeft:
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, 2 + offsetX, lineY);
                                break;
                            case ContentAlignment.TopRight:
                                size = pe.Graphics.MeasureString(words[idx], Font);
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, width - size.Width - 2 + offsetX, lineY);
                                break;
                            case ContentAlignment.TopCenter:
                                size = pe.Graphics.MeasureString(words[idx], Font);
                                pe.Graphics.DrawString(words[idx], Font, fgBrush, (width - size.Width) / 2 + offsetX, lineY);
                                break;
                            default:
                                break;
                        }
                    }
                }
                else
                {
                    // Without wrapping, the single string is centered vertically within the face,
                    // and the alignment only chooses left, right or center.
                    switch (TextAlign)
                    {
                        case ContentAlignment.TopLeft:
                            pe.Graphics.DrawString(Text, Font, fgBrush, 2 + offsetX, (height - size.Height) / 2 + offsetY);
                            break;
                        case ContentAlignment.TopRight:
                            pe.Graphics.DrawString(Text, Font, fgBrush, width - size.Width - 2 + offsetX, (height - size.Height) / 2 + offsetY);
                            break;
                        case ContentAlignment.TopCenter:
                            pe.Graphics.DrawString(Text, Font, fgBrush, (width - size.Width) / 2 + offsetX, (height - size.Height) / 2 + offsetY);
                            break;
                        default:
                            break;
                    }
                }
                fgBrush.Dispose();
                bkBrush.Dispose();
            }
            // Under UserPaintAfter, handlers draw on top of the finished button face and text.
            if (PaintType == UserPaintType.UserPaintAfter && Paint != null)
                Paint(this, pe);
            base.OnPaint(pe);

        }



        /// <summary>
        /// Layout depends on Width and Height, so any resize needs a full repaint.
        /// </summary>
        protected override void OnResize(EventArgs e)
        {
            Invalidate();
            base.OnResize(e);
        }

        protected override void OnTextChanged(EventArgs e)
        {
            Invalidate();
            base.OnTextChanged(e);
        }
        /// <summary>
        /// Setting Pressed invalidates, so the pressed look is drawn before the base handler raises
        /// MouseDown to listeners.
        /// </summary>
        protected override void OnMouseDown(System.Windows.Forms.MouseEventArgs e)
        {
            Pressed = true;
            base.OnMouseDown(e);
        }



        /// <summary>
        /// Clearing Pressed restores the normal colors and face position on the next paint.
        /// </summary>
        protected override void OnMouseUp(System.Windows.Forms.MouseEventArgs e)
        {
            Pressed = false;
            base.OnMouseUp(e);
        }

        protected override void OnGotFocus(EventArgs e)
        {
            base.OnGotFocus(e);
        }

        protected override void OnKeyPress(KeyPressEventArgs e)
        {
            base.OnKeyPress(e);
        }

        protected override void OnKeyDown(KeyEventArgs e)
        {
            base.OnKeyDown(e);
        }

        protected override void OnKeyUp(KeyEventArgs e)
        {
            base.OnKeyUp(e);
        }
        #endregion
    }
}
