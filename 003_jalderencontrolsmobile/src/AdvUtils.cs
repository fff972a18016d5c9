using System;
using System.Drawing;
using System.Windows.Forms;

namespace jalderen.controls.mobile
{
    /* Public Enumerations ------------------------------------------------------------------ */
    public enum UserPaintType { UserPaintOnly, UserPaintBefore, UserPaintAfter };
    /* -------------------------------------------------------------------------------------- */

    public static class AdvUtils
    {
        // this will resize a given control's height accoring to its text value
        public static void resizeControl(Control targetCntrl, Boolean WordWrap, int buffer)
        {
            // Resizes the height only, to fit the text, and leaves the width alone. buffer is both
            // the extra height and the part of the width kept back from the text. The controls
            // pass box size + 6 = 18.
            if (WordWrap == false) // don't need to adjust size
                targetCntrl.Height = targetCntrl.Font.Height + buffer;
            else
            {
                // This Graphics object is used only to measure the text with the control's font.
                Graphics dispG = targetCntrl.CreateGraphics();
                SizeF textSize = dispG.MeasureString(targetCntrl.Text, targetCntrl.Font);

                int charHeight = (int)textSize.Height; // will be the height of any character regardless of its actual width
                String[] strTemp = targetCntrl.Text.Split(' ');

                int counter = 0;
                for (int i = 1; i < strTemp.Length; i++)
                {
                    String temp = strTemp[counter] + " " + strTemp[i];
                    textSize = dispG.MeasureString(temp, targetCntrl.Font);

                    // This wraps at Width - buffer, as the check box and radio button (buffer box
                    // size + 6) and the label (buffer 0) wrap their text when painted.
                    int cntrlWidth = targetCntrl.Width - buffer;

                    if (textSize.Width < cntrlWidth)
                        strTemp[counter] = temp;
                    else
                    {
                        counter++;
                        strTemp[counter] = strTemp[i];
                    }
                }
                dispG.Dispose();

                // Example: line height 14 and three lines gives 14 * 3 + 18 = 60 pixels.
                targetCntrl.Height = charHeight * (counter + 1) + buffer;
            }
        }
    }
}
