/*
 * Event data that carries the HeaderButton involved in a click, set once by the constructor and
 * exposed read-only.
 */
using System;

namespace Draterio.Windows.Forms.v1.Common
{
    #region HeaderButtonClickEventArgs
    public class HeaderButtonClickEventArgs : EventArgs
    {
        /// <summary>
        /// Protected so that derived event data types can reach the button.
        /// </summary>
        protected HeaderButton PHeaderButton;

        public HeaderButtonClickEventArgs(HeaderButton headerButton)
        {
            this.PHeaderButton = headerButton;
        }

        public HeaderButton HeaderButton
        {
            get { return this.PHeaderButton; }
        }

    }
    #endregion
}
