using System;
using System.Windows.Forms;

namespace Draterio.Windows.Forms.v1.Common
{
    /// <summary>
    /// The Scroll event of KScrollControlBase: the scroll event of one of its two bars, with the
    /// bar it came from.
    /// </summary>
    public class ScrollBarsEventArgs : EventArgs
    {
        private ScrollEventType PType;
        private int PNewValue;
        private ScrollOrientation POrientation;

        public ScrollBarsEventArgs(ScrollEventType type, int newValue, ScrollOrientation orientation)
        {
            this.PType = type;
            this.PNewValue = newValue;
            this.POrientation = orientation;
        }

        public ScrollEventType Type { get { return PType; } }
        public int NewValue { get { return PNewValue; } }
        public ScrollOrientation ScrollOrientation { get { return POrientation; } }
    }

    public delegate void ScrollBarsEventHandler(object sender, ScrollBarsEventArgs e);

    /// <summary>
    /// KInnerTextBox.ValidateText: a paste, copy or cut that the handler may refuse.
    /// </summary>
    public delegate void ValidateTextEventHandler(object sender, ValidateTextEventArgs e);
}
