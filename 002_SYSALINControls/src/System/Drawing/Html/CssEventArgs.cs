/*
 * Event data holding a CssBox and a Cancel flag that starts false. Both can be set freely, so a
 * handler can replace the box or set Cancel for the raising code to read.
 */
using System;
using System.Drawing.Html;
using System.Drawing.Drawing2D;
using System.Drawing.Text;
using System.Windows.Forms;
using System.ComponentModel.Design;
namespace System.Drawing.Html
{
    public class CssEventArgs : EventArgs
    {
        #region Fields

        CssBox box;
        bool cancel;

        #endregion


        public CssEventArgs(CssBox box)
        {
            this.box = box;
        }

        public CssBox Box
        {
            get { return box; }
            set { box = value; }
        }

        public bool Cancel
        {
            get { return cancel; }
            set { cancel = value; }
        }
    }
}
