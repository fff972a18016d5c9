/*
 * A radio button that draws its own background, border, circle, dot and text, with optional word
 * wrapping, in place of the platform's drawing. Every AdvRadioButton under the same Parent forms
 * one group: selecting a button clears the others, and the lookup methods scan that same Controls
 * collection. Handlers added through Paint run before the built-in drawing, instead of it, or
 * after it, as PaintType chooses. The constructor without a height sizes the control through
 * AdvUtils.resizeControl with a buffer of circleSize + 6, and RecalcHeight repeats that sizing
 * later.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

namespace jalderen.controls.mobile
{
    public class AdvRadioButton : Control
    {
        /* Public Enumerations ------------------------------------------------------------------ */
        public enum RadioPositions { FirstLine, Centered };
        /* -------------------------------------------------------------------------------------- */

        private PaintEventHandler paintHandler;

        /// <summary>
        /// Backing fields for the public properties. Each property setter stores the value and
        /// calls Invalidate, so the new value appears at the next paint.
        /// </summary>
        private Color p_borderColor;
        private System.Windows.Forms.BorderStyle p_borderStyle;
        private ContentAlignment p_textAlign;
        private Boolean p_wordWrap;
        private UserPaintType p_paintType;
        private Boolean p_selected;
        private Color p_radioColor;
        private Color p_circleColor;
        private RadioPositions p_radioPos;
        /// <summary>
        /// Diameter in pixels of the drawn circle. Each constructor sets it to 12 and no property
        /// changes it, yet it fixes the text's left start (16), the wrap width and the resize
        /// buffer (18).
        /// </summary>
        private int circleSize;

        // event declaration
        public event PaintEventHandler Paint
        {
            // Handlers added here go only into paintHandler, which OnPaint calls at the point that
            // PaintType chooses.
            add { paintHandler += value; }
            remove { paintHandler -= value; }
        }

        // default constructor
        public AdvRadioButton() 
        { 
            // The default constructor leaves Location, size and Text to the caller, and it does
            // not compute a height.
            this.Font = new Font("Tahoma", 9, FontStyle.Regular);
            this.p_borderColor = Color.White;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_selected = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;
            this.p_wordWrap = true;
            this.p_radioColor = Color.Black;
            this.p_radioPos = RadioPositions.Centered;
            this.p_circleColor = Color.Black;
            this.circleSize = 12;
        }

        // overloaded constructor
        public AdvRadioButton(int x, int y, int width, int height, Font cntrlFont, String cntrlText, Boolean wordWrap)
        {
            // The caller gives the height here, so no resizing takes place and long wrapped text
            // can run past the bottom edge.
            this.Location = new Point(x, y);
            this.Width = width;
            this.Height = height;
            this.Font = cntrlFont;
            this.Text = cntrlText;
            this.p_wordWrap = wordWrap;
            this.p_borderColor = Color.White;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_selected = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;

            this.p_radioColor = Color.Black;
            this.p_radioPos = RadioPositions.Centered;
            this.p_circleColor = Color.Black;
            this.circleSize = 12;
        }

        // overloaded constructor
        public AdvRadioButton(int x, int y, int width, Font cntrlFont, String cntrlText, Boolean wordWrap)
        {
            // This constructor computes the height from the text instead of taking one as a
            // parameter.
            this.Location = new Point(x, y);
            this.Width = width;
            this.Font = cntrlFont;
            this.Text = cntrlText;
            this.p_wordWrap = wordWrap;
            this.p_borderColor = Color.White;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_selected = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;

            this.p_radioColor = Color.Black;
            this.p_radioPos = RadioPositions.Centered;
            this.p_circleColor = Color.Black;
            this.circleSize = 12;

            // This call has to come after Width, Font, Text and p_wordWrap are set, because
            // resizeControl reads all four. Example: with wordWrap false and a Font.Height of 14,
            // the height becomes 14 + 18 = 32.
            AdvUtils.resizeControl(this, wordWrap, this.circleSize + 6);
        }

        //---------------------------------------------------
        #region Properties
        // custom property: TextAlign
        public ContentAlignment TextAlign
        {
            get { return this.p_textAlign; }
            set { this.p_textAlign = value; Invalidate(); }
        }

        // custom property: WordWrap
        public Boolean WordWrap
        {
            get { return this.p_wordWrap; }
            set { this.p_wordWrap = value; Invalidate(); }
        }

        // custom property: RadioPosition
        public RadioPositions RadioPosition
        {
            get { return this.p_radioPos; }
            set { this.p_radioPos = value; Invalidate(); }
        }

        // custom property: Selected
        public Boolean Selected
        {
            get { return this.p_selected; }
            set 
            { 
                // The value is stored before the siblings are cleared. Setting the siblings to
                // false runs their setter without recursion, because clearing happens only for
                // true. Setting false here selects no other button, so a group can end up with
                // none selected.
                this.p_selected = value;

                if (value == true)
                    this.clearOtherButtons();

                Invalidate(); 
            }
        }

        // custom property: RadioColor
        public Color RadioColor
        {
            get { return this.p_radioColor; }
            set { this.p_radioColor = value; Invalidate(); }
        }

        // custom property: CircleColor
        public Color CircleColor
        {
            get { return this.p_circleColor; }
            set { this.p_circleColor = value; Invalidate(); }
        }

        // custom property: BorderStyle
        public BorderStyle BorderStyle
        {
            get { return this.p_borderStyle; }
            set { this.p_borderStyle = value; Invalidate(); }
        }

        // custom property: BorderColor
        public Color BorderColor
        {
            get { return this.p_borderColor; }
            set { this.p_borderColor = value; Invalidate(); }
        }

        // custom property: PaintType
        public UserPaintType PaintType
        {
            get { return this.p_paintType; }
            set { this.p_paintType = value; Invalidate(); }
        }
        #endregion

        //---------------------------------------------------
        #region Public Methods
        private void clearOtherButtons()
        {
            // If the button has no parent there is no group, and selecting it affects only itself.
            if (this.Parent != null)
            {
                foreach (Control ctrl in this.Parent.Controls)
                {
                    if (ctrl is AdvRadioButton)
                    {
                        // This skips the button itself, so its own selection survives the sweep.
                        if (ctrl.Equals(this) == false)
                        {
                            ((AdvRadioButton)ctrl).Selected = false;
                        }
                    }
                }
            }
        }

        /// <summary>
        /// This reads Parent.Controls directly, so it needs the button to have a parent. It counts
        /// this button too and returns at the first selected one.
        /// </summary>
        public Boolean areAnySelected()
        {
            foreach (Control ctrl in this.Parent.Controls)
            {
                if ((ctrl is AdvRadioButton) && (((AdvRadioButton)ctrl).Selected == true))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// This returns the first selected AdvRadioButton in the parent's Controls order, which may
        /// be this button, or null when none is selected. It also needs a parent.
        /// </summary>
        public AdvRadioButton getSelectedButton()
        {
            foreach (Control ctrl in this.Parent.Controls)
            {
                if ((ctrl is AdvRadioButton) && (((AdvRadioButton)ctrl).Selected == true))
                    return (AdvRadioButton)ctrl;
            }

            return null;
        }

        /// <summary>
        /// Call this after changing Text, Font, Width or WordWrap. Those changes only trigger a
        /// repaint, and OnResize and OnTextChanged do not resize either.
        /// </summary>
        public void RecalcHeight()
        {
            AdvUtils.resizeControl(this, WordWrap, this.circleSize + 6);
        }
        #endregion 

        //---------------------------------------------------
        #region Override Methods

        // override the OnPaint event to draw the control
        protected override void OnPaint(PaintEventArgs pe)
        {
            // With UserPaintOnly the handlers do all the drawing and the built-in drawing is
            // skipped. With UserPaintBefore the built-in drawing is painted over whatever the
            // handlers drew. With UserPaintAfter the handlers draw on top, as described at the end
            // of this method.
            if(PaintType == UserPaintType.UserPaintBefore || PaintType == UserPaintType.UserPaintOnly)
                if(this.paintHandler != null)
                    this.paintHandler(this, pe);

            if(PaintType != UserPaintType.UserPaintOnly)
            {
                // This brush is not in a using block, so it is released only by the explicit
                // Dispose at the end of the built-in drawing.
                SolidBrush textBrush = new SolidBrush(this.ForeColor);  
                
                // background
                using (Brush back = new SolidBrush(this.BackColor)) pe.Graphics.FillRectangle(back, this.ClientRectangle);

                // border
                if (this.BorderStyle == BorderStyle.FixedSingle)
                    using (Pen border = new Pen(this.BorderColor)) pe.Graphics.DrawRectangle(border, 0, 0, this.Width - 1, this.Height - 1);
                else if (this.BorderStyle == BorderStyle.Fixed3D)
                    using (Pen border = new Pen(this.BorderColor)) pe.Graphics.DrawRectangle(border, this.ClientRectangle);

                // This measures the whole text. The wrap branch takes its line height from it, and
                // the no-wrap branch uses it to centre the single line.
                SizeF textSize = pe.Graphics.MeasureString(Text, Font);
                // Width left after the circle, the right edge for TopRight and TopCenter. Text
                // starts 4 pixels after the circle and keeps 2 from the right edge, so the wrap
                // limit is cntrlWidth - 6, as in resizeControl. Example: Width 100 gives 88 and 82.
                int cntrlWidth = this.Width - circleSize;

                #region Wordwrap? Odd to this point

                if(WordWrap)
                {
                    // Every wrapped line is stepped by this height, which comes from measuring the
                    // whole string at once.
                    int charHeight = (int)textSize.Height; // will be the height of any character regardless of its actual width
                    // The text is split on single spaces only. Consecutive spaces produce empty
                    // words, and a word wider than the limit stays whole on its own line.
                    String[] strTemp = this.Text.Split(' ');

                    int counter = 0;
                    // Lines are packed greedily in place. Example: with Width 100 the limit is 82.
                    // If "aa bb" measures 30 it is joined, and if "aa bb cc" measures 90 then "cc"
                    // starts line two, giving two lines. counter never passes i, so writes stay
                    // inside the array.
                    for (int i = 1; i < strTemp.Length; i++)
                    {
                        String temp = strTemp[counter] + " " + strTemp[i];
                        textSize = pe.Graphics.MeasureString(temp, Font);

                        if (textSize.Width < cntrlWidth - 6)
                            strTemp[counter] = temp;
                        else
                        {
                            counter++;
                            strTemp[counter] = strTemp[i];
                        }
                    }

                    // Only the first linesTotal entries of strTemp are lines. The entries after
                    // them hold leftover words and are ignored.
                    int linesTotal = counter + 1;

                    int yOffset;
                    // The block of lines is centred vertically. Example: Height 50, charHeight 14
                    // and 2 lines give (50 - 28) / 2 = 11. A block taller than the control starts
                    // at 0, and its lower lines are cut off.
                    if (charHeight * linesTotal > this.Height)
                        yOffset = 0;
                    else
                        yOffset = (this.Height - (charHeight * linesTotal)) / 2;

                    int circleY;
                    // FirstLine lines up the circle's top with the first text line. Centered uses
                    // the middle of the control, so Height 50 gives 25 - 6 = 19.
                    if (this.RadioPosition == RadioPositions.FirstLine)
                        circleY = yOffset;
                    else
                        circleY = this.Height / 2 - circleSize / 2;

                    using (Pen circle = new Pen(this.CircleColor)) pe.Graphics.DrawEllipse(circle, 0, circleY, circleSize, circleSize);

                    if (this.Selected == true)
                    {
                        // The dot is inset 2 pixels on every side: an 8-pixel disc at x 2 and y
                        // circleY + 2, the same as in the no-wrap branch.
                        int offset = 2;

                        int startY = circleY + offset;
                        int innerCircleDiameter = circleSize - (2 * offset);
                        using (Brush dot = new SolidBrush(this.RadioColor)) pe.Graphics.FillEllipse(dot, 2, startY, innerCircleDiameter, innerCircleDiameter);
                    }

                    // yOffset moves down by charHeight for each drawn line.
                    for (int i = 0; i < linesTotal; i++, yOffset += charHeight)
                    {
                        // Only TopLeft, TopRight and TopCenter draw text. Any other
                        // ContentAlignment value leaves the text undrawn.
                        switch (this.TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, 4 + circleSize, yOffset);
                                break;
                            case ContentAlignment.TopRight:
                                textSize = pe.Graphics.MeasureString(strTemp[i], Font);
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, cntrlWidth - textSize.Width - 2, yOffset);
                                break;
                            case ContentAlignment.TopCenter:
                                textSize = pe.Graphics.MeasureString(strTemp[i], Font);
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, circleSize + (cntrlWidth - textSize.Width) / 2, yOffset);
                                break;
                        }
                    }
                }
                #endregion

                else
                {
                    // With WordWrap off, the circle and dot are drawn as in the wrap branch, FirstLine
                    // lining the circle up with the vertically centred text.
                    int circleY;
                    if (this.RadioPosition == RadioPositions.FirstLine)
                        circleY = (int)(this.Height - textSize.Height) / 2;
                    else
                        circleY = this.Height / 2 - circleSize / 2;
                    using (Pen circle = new Pen(this.CircleColor)) pe.Graphics.DrawEllipse(circle, 0, circleY, circleSize, circleSize);
                    if (this.Selected == true)
                        using (Brush dot = new SolidBrush(this.RadioColor)) pe.Graphics.FillEllipse(dot, 2, circleY + 2, circleSize - 4, circleSize - 4);

                    // The same three alignments apply to the single unwrapped line, with its top
                    // at (Height - text height) / 2.
                    switch (this.TextAlign)
                    {
                        case ContentAlignment.TopLeft:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, 4 + circleSize, (this.Height - textSize.Height) / 2);
                            break;
                        case ContentAlignment.TopRight:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, cntrlWidth - textSize.Width - 2, (this.Height - textSize.Height) / 2);
                            break;
                        case ContentAlignment.TopCenter:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, circleSize + (cntrlWidth - textSize.Width) / 2, (this.Height - textSize.Height) / 2);
                            break;
                    }
                }
                textBrush.Dispose();
            }

            // With UserPaintAfter the handlers run last, so they can draw over the circle and
            // text.
            if(PaintType == UserPaintType.UserPaintAfter)
                if (this.paintHandler != null)
                    this.paintHandler(this, pe);

            base.OnPaint(pe);
        }

        // handle control clicking
        protected override void OnClick(EventArgs e)
        {
            // A click can only select. Clicking a button that is already selected changes nothing,
            // so a click never clears the group.
            if(!Selected)
                Selected = true;

            base.OnClick(e);
        }

        // handle control resizing
        protected override void OnResize(EventArgs e)
        {
            // The control is only repainted here. Its height is not recomputed, so after a width
            // change RecalcHeight is needed to refit wrapped text.
            Invalidate();
            base.OnResize(e);
        }

        // this will handle changes to the control's text property
        protected override void OnTextChanged(EventArgs e)
        {
            Invalidate();
            base.OnTextChanged(e);
        }

        // handle control mouse button down
        protected override void OnMouseDown(MouseEventArgs e) { base.OnMouseDown(e); } // do nothing

        // handle control mouse button up
        protected override void OnMouseUp(MouseEventArgs e) { base.OnMouseUp(e); } // do nothing

        // handle if the control gets focus
        protected override void OnGotFocus(EventArgs e) { base.OnGotFocus(e); } // do nothing

        // handle if any key gets pressed
        protected override void OnKeyPress(KeyPressEventArgs e) { base.OnKeyPress(e); } // do nothing

        // handle if any key gets pressed
        protected override void OnKeyDown(KeyEventArgs e) { base.OnKeyDown(e); } // do nothing

        // handle if any key is let go
        protected override void OnKeyUp(KeyEventArgs e) { base.OnKeyUp(e); } // do nothing

        #endregion
    }
}
