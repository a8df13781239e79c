using System;
using System.Drawing;

namespace SYSALIN.Controls.Grid.Events
{
    /// <summary>
    /// Event data for show tooltip event.
    /// </summary>
    public class ToolTipEventArgs : EventArgs
    {
        /// <summary>
        /// Both values stay writable after construction, so a handler may change the text or the
        /// position before the raiser reads them back.
        /// </summary>
        private string text;
        private Point location;

        /// <summary>
        /// Construction for ToolTipEventArgs
        /// </summary>
        /// <param name="text">Text for the tooltip.</param>
        /// <param name="x">X coordinate for tooltip location</param>
        /// <param name="y">Y coordinate for tooltip location</param>
        public ToolTipEventArgs(string text, Int32 x, Int32 y)
        {
            this.text = text;
            // The two coordinates are packed into one Point, so setting Location later replaces x
            // and y together.
            this.location = new Point(x, y);
        }

        /// <summary>
        /// Gets or sets the text.
        /// </summary>
        public string Text
        {
            get
            {
                return this.text;
            }
            set
            {
                this.text = value;
            }
        }

        /// <summary>
        /// Gets or sets the location.
        /// </summary>
        public Point Location
        {
            get
            {
                return this.location;
            }
            set
            {
                this.location = value;
            }
        }
    }
}
