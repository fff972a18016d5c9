using System;
using System.Windows.Forms;
using System.Drawing;

namespace jalderen.controls.mobile
{
    /// <summary>
    /// Owner-drawn checkbox. It paints its own background, border, box, check mark and wrapped
    /// text, and it runs the callers' Paint handlers before, after or instead of that drawing, as
    /// PaintType says.
    /// </summary>
    public class AdvCheckBox : Control
    {
        /* Public Enumerations ------------------------------------------------------------------ */
        public enum CheckStyles { Check, X };
        public enum CheckPositions { FirstLine, Centered };
        /* -------------------------------------------------------------------------------------- */

        private PaintEventHandler paintHandler;

        private Color p_borderColor;
        private System.Windows.Forms.BorderStyle p_borderStyle;
        private ContentAlignment p_textAlign;
        private Boolean p_wordWrap;
        private UserPaintType p_paintType;
        private Boolean p_checked;
        private CheckStyles p_checkStyle;
        private Color p_checkColor;
        private Color p_boxColor;
        private CheckPositions p_checkPos;

        /// <summary>
        /// Side of the square box in pixels. Text starts at boxSize + 4, and the self-sizing buffer
        /// is boxSize + 6, so with the default of 12 that is 16 and 18.
        /// </summary>
        private int boxSize;

        // event declaration
        public event PaintEventHandler Paint
        {
            // This hides the base Paint event. Handlers added here are called only from this
            // class's OnPaint.
            add { paintHandler += value; }
            remove { paintHandler -= value; }
        }

        // default constructor
        public AdvCheckBox()
        {
            // Only this constructor sets a font and a White border colour. The overloads take the
            // font from the caller and leave the border colour at its default.
            this.Font = new Font("Tahoma", 9, FontStyle.Regular);
            this.p_borderColor = Color.White;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_checked = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;
            this.p_wordWrap = true;
            this.p_checkStyle = CheckStyles.Check;
            this.p_checkColor = Color.Black;
            this.p_checkPos = CheckPositions.Centered;
            this.p_boxColor = Color.Black;
            this.boxSize = 12;
        }
        
        // overloaded constructor
        public AdvCheckBox(int x, int y, int width, int height, Font cntrlFont, String cntrlText, Boolean wordWrap)
        {
            this.Location = new Point(x, y);
            this.Width = width;
            this.Height = height;
            this.Font = cntrlFont;
            this.Text = cntrlText;
            this.p_wordWrap = wordWrap;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_checked = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;

            this.p_checkStyle = CheckStyles.Check;
            this.p_checkColor = Color.Black;
            this.p_checkPos = CheckPositions.Centered;
            this.p_boxColor = Color.Black;
            this.boxSize = 12;
        }

        // overloaded constructor
        public AdvCheckBox(int x, int y, int width, Font cntrlFont, String cntrlText, Boolean wordWrap)
        {
            this.Location = new Point(x, y);
            this.Width = width;
            this.Font = cntrlFont;
            this.Text = cntrlText;
            this.p_wordWrap = wordWrap;
            this.p_paintType = UserPaintType.UserPaintAfter;
            this.p_checked = false;
            this.p_borderStyle = BorderStyle.FixedSingle;
            this.p_textAlign = ContentAlignment.TopLeft;

            this.p_checkStyle = CheckStyles.Check;
            this.p_checkColor = Color.Black;
            this.p_checkPos = CheckPositions.Centered;
            this.p_boxColor = Color.Black;
            this.boxSize = 12;

            // Height is set from the text that is already assigned, so Text, Font and Width must
            // be set before this call. Buffer example: 12 + 6 = 18 pixels.
            AdvUtils.resizeControl(this, wordWrap, this.boxSize + 6);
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
        
        // custom property: CheckPosition
        public CheckPositions CheckPosition
        {
            get { return this.p_checkPos; }
            set { this.p_checkPos = value; Invalidate(); }
        }

        // custom property: Checked
        public Boolean Checked
        {
            get { return this.p_checked; }
            set { this.p_checked = value; Invalidate(); }
        }

        // custom property: checkStyle
        public CheckStyles CheckStyle
        {
            get { return this.p_checkStyle; }
            set { this.p_checkStyle = value; Invalidate(); }
        }

        // custom property: CheckColor
        public Color CheckColor
        {
            get { return this.p_checkColor; }
            set { this.p_checkColor = value; Invalidate(); }
        }

        // custom property: BoxColor
        public Color BoxColor
        {
            get { return this.p_boxColor; }
            set { this.p_boxColor = value; Invalidate(); }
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
        public Boolean areAnyChecked()
        {
            // Scans only the sibling controls. Parent must be set, or this.Parent.Controls throws.
            // The scan includes this control.
            foreach (Control ctrl in this.Parent.Controls)
            {
                if ((ctrl is AdvCheckBox) && (((AdvCheckBox)ctrl).Checked == true))
                    return true;
            }

            return false;
        }

        /// <summary>
        /// Call this again after Text, Font or Width changes. Those changes only trigger a repaint,
        /// not a resize.
        /// </summary>
        public void RecalcHeight()
        {
            AdvUtils.resizeControl(this, WordWrap, this.boxSize + 6);
        }
        #endregion


        //---------------------------------------------------
        #region Override Methods

        // override the OnPaint event to draw the control
        protected override void OnPaint(PaintEventArgs pe)
        {
            // For UserPaintBefore and UserPaintOnly the caller's handlers run first. For
            // UserPaintOnly nothing else is drawn, apart from base.OnPaint.
            if(PaintType == UserPaintType.UserPaintBefore || PaintType == UserPaintType.UserPaintOnly)
                if(this.paintHandler != null)
                    this.paintHandler(this, pe);

            if(PaintType != UserPaintType.UserPaintOnly)
            {
                SolidBrush textBrush = new SolidBrush(this.ForeColor);  
                
                // background
                using (Brush back = new SolidBrush(this.BackColor)) pe.Graphics.FillRectangle(back, this.ClientRectangle);

                // border
                if (this.BorderStyle == BorderStyle.FixedSingle)
                    using (Pen border = new Pen(this.BorderColor)) pe.Graphics.DrawRectangle(border, 0, 0, this.Width - 1, this.Height - 1);
                else if (this.BorderStyle == BorderStyle.Fixed3D)
                    using (Pen border = new Pen(this.BorderColor)) pe.Graphics.DrawRectangle(border, this.ClientRectangle);

                // This measures the whole text on one line. The wrap branch uses its height as the
                // line height, and the no-wrap branch uses it to centre vertically.
                SizeF textSize = pe.Graphics.MeasureString(Text, Font);
                // Width left after the box, the right edge used for TopRight and TopCenter. Text
                // starts 4 pixels after the box and keeps 2 from the right edge, so the wrap limit
                // is cntrlWidth - 6, as in resizeControl. Example: Width 100 gives 88 and 82.
                int cntrlWidth = this.Width - boxSize;

                #region Wordwrap? Odd to this point

                if(WordWrap)
                {
                    int charHeight = (int)textSize.Height; // will be the height of any character regardless of its actual width
                    // Wraps on single spaces only. A word wider than cntrlWidth - 6 stays whole on
                    // its own line, and empty text gives one empty line.
                    String[] strTemp = this.Text.Split(' ');

                    int counter = 0;
                    // Greedy packing in place. strTemp[counter] collects the current line, and the
                    // next word joins it only if the joined text measures narrower than
                    // cntrlWidth - 6. Otherwise the word starts a new line. counter never passes i,
                    // so the writes stay inside the array.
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

                    // Only strTemp[0..counter] hold lines. The entries after them are leftover
                    // words and must not be drawn.
                    int linesTotal = counter + 1;

                    int yOffset;
                    // The text block is centred vertically. If it is taller than the control it
                    // starts at the top and is clipped at the bottom. Example: Height 40, two
                    // 14-pixel lines gives (40 - 28) / 2 = 6.
                    if (charHeight * linesTotal > this.Height)
                        yOffset = 0;
                    else
                        yOffset = (this.Height - (charHeight * linesTotal)) / 2;

                    int boxY;
                    // FirstLine lines the box up with the top of the first text line. Centered
                    // puts it at mid-height: Height 40 gives 40/2 - 6 = 14.
                    if (this.CheckPosition == CheckPositions.FirstLine)
                    {
                        boxY = yOffset;
                        using (Pen boxPen = new Pen(this.BoxColor)) pe.Graphics.DrawRectangle(boxPen, 0, boxY, boxSize, boxSize);
                    }
                    else
                    {
                        // Integer division. With an odd box size the box sits half a pixel high.
                        boxY = this.Height / 2 - boxSize / 2;
                        using (Pen boxPen = new Pen(this.BoxColor)) pe.Graphics.DrawRectangle(boxPen, 0, boxY, boxSize, boxSize);
                    }

                    if (this.Checked == true)
                        DrawCheckMark(pe.Graphics, boxY);

                    // One line per step of charHeight. Only TopLeft, TopRight and TopCenter are
                    // handled, so any other ContentAlignment draws no text.
                    for (int i = 0; i < linesTotal; i++, yOffset += charHeight)
                    {
                        switch (this.TextAlign)
                        {
                            case ContentAlignment.TopLeft:
                                // The 4-pixel gap puts the text just right of the box. Example:
                                // boxSize 12 gives x = 16.
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, 4 + boxSize, yOffset);
                                break;
                            case ContentAlignment.TopRight:
                                textSize = pe.Graphics.MeasureString(strTemp[i], Font);
                                // TopRight aligns the text to cntrlWidth minus 2, not to the
                                // control's full width. The right strip of boxSize pixels stays
                                // empty.
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, cntrlWidth - textSize.Width - 2, yOffset);
                                break;
                            case ContentAlignment.TopCenter:
                                textSize = pe.Graphics.MeasureString(strTemp[i], Font);
                                // TopCenter centres within the cntrlWidth pixels right of the box.
                                pe.Graphics.DrawString(strTemp[i], this.Font, textBrush, boxSize + (cntrlWidth - textSize.Width) / 2, yOffset);
                                break;
                        }
                    }
                }
                #endregion

                else
                {
                    // The box and mark are drawn as in the wrap branch, FirstLine lining the box up
                    // with the single line of text, centred vertically from the whole-string
                    // measurement.
                    int boxY;
                    if (this.CheckPosition == CheckPositions.FirstLine)
                        boxY = (int)(this.Height - textSize.Height) / 2;
                    else
                        boxY = this.Height / 2 - boxSize / 2;
                    using (Pen boxPen = new Pen(this.BoxColor)) pe.Graphics.DrawRectangle(boxPen, 0, boxY, boxSize, boxSize);

                    if (this.Checked == true)
                        DrawCheckMark(pe.Graphics, boxY);

                    switch (this.TextAlign)
                    {
                        case ContentAlignment.TopLeft:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, 4 + boxSize, (this.Height - textSize.Height) / 2);
                            break;
                        case ContentAlignment.TopRight:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, cntrlWidth - textSize.Width - 2, (this.Height - textSize.Height) / 2);
                            break;
                        case ContentAlignment.TopCenter:
                            pe.Graphics.DrawString(this.Text, this.Font, textBrush, boxSize + (cntrlWidth - textSize.Width) / 2, (this.Height - textSize.Height) / 2);
                            break;
                    }
                }
                textBrush.Dispose();
            }

            // UserPaintAfter handlers draw on top of the finished control.
            if(PaintType == UserPaintType.UserPaintAfter)
                if (this.paintHandler != null)
                    this.paintHandler(this, pe);

            base.OnPaint(pe);
        }
        
        // Draws the mark in CheckStyle and CheckColor inside the box whose top is at boxY.
        private void DrawCheckMark(Graphics g, int boxY)
        {
            // Inset of the mark inside the box. With boxSize 12, endX is 8 and
            // halfEndX is 4, so the mark spans about x 2..10 from startY = boxY + 2.
            int offset = 2;

            int startY = boxY + offset;
            int endX = boxSize - (2 * offset);
            int halfEndX = endX / 2;

            Pen checkPen = new Pen(this.CheckColor);

            // Each mark is drawn as three 1-pixel strokes, each shifted by one pixel,
            // to make it about three pixels thick. The Check is a short stroke down to
            // (halfEndX, startY + endX) and a long stroke up to the top right.
            if (CheckStyle == CheckStyles.Check)
            {
                // this is probably the longest way to draw two lines :)
                g.DrawLine(checkPen, offset, startY + halfEndX + 1, halfEndX, startY + endX);
                g.DrawLine(checkPen, halfEndX, startY + endX, offset + endX, startY);
                g.DrawLine(checkPen, offset, startY + halfEndX, halfEndX, startY + endX - 1);
                g.DrawLine(checkPen, halfEndX + 1, startY + endX, offset + endX, startY + 1);
                g.DrawLine(checkPen, offset, startY + halfEndX - 1, halfEndX, startY + endX - 2);
                g.DrawLine(checkPen, halfEndX + 2, startY + endX, offset + endX, startY + 2);
            }
            else
            {
                // The X style draws two diagonals across the inset square, each
                // thickened by the two strokes shifted one pixel each way below it.
                g.DrawLine(checkPen, offset, startY, offset + endX, startY + endX); // this will draw a line from upper left to bottom right
                g.DrawLine(checkPen, offset, startY + endX, offset + endX, startY); // this will draw a line from upper right to bottom left
                g.DrawLine(checkPen, offset, startY + 1, offset + endX - 1, startY + endX);
                g.DrawLine(checkPen, offset + 1, startY + endX, offset + endX, startY + 1);
                g.DrawLine(checkPen, offset + 1, startY, offset + endX, startY + endX - 1);
                g.DrawLine(checkPen, offset, startY + endX - 1, offset + endX - 1, startY);
            }
            checkPen.Dispose();
        }

        // handle control clicking
        protected override void OnClick(EventArgs e)
        {
            // A click always flips the state. It goes through the Checked setter, so the control
            // repaints.
            this.Checked = this.Checked == false;   // toggle value of checked

            base.OnClick(e);
        }

        // handle control resizing
        protected override void OnResize(EventArgs e)
        {
            // The layout depends on Width and Height, so a resize must repaint. It does not
            // recalculate the height.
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
