// Stand-in for Microsoft.WindowsCE.Forms.InputPanel (the device's soft keyboard), only the members
// JalleDex calls. The desktop has no soft keyboard, so it covers nothing: Bounds is empty.
using System;
using System.ComponentModel;
using System.Drawing;

namespace Microsoft.WindowsCE.Forms
{
    public class InputPanel : Component
    {
        bool enabled;

        public bool Enabled
        {
            get => enabled;
            set
            {
                if (enabled == value) return;
                enabled = value;
                EnabledChanged?.Invoke(this, EventArgs.Empty);
            }
        }

        public event EventHandler EnabledChanged;

        public Rectangle Bounds => Rectangle.Empty;
    }
}
