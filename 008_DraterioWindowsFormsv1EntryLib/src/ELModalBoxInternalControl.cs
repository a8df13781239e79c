/*
 * A control whose whole background is one image: OnPaintBackground draws MyImage unscaled at
 * MyDrawPosition and draws nothing when it is null. Disposing the control also disposes MyImage,
 * so the control owns any image assigned to it.
 */
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    #region ELModalBoxInternalControl
    internal class ELModalBoxInternalControl : KControlBase
    {
        internal Image MyImage = null;
        internal Point MyDrawPosition = Point.Empty;

        public ELModalBoxInternalControl()
            : base()
        {

        }

        protected override void Dispose(bool disposing)
        {
            if (disposing && MyImage != null)
            {
                MyImage.Dispose();
            }
            base.Dispose(disposing);
        }

        protected override void OnPaintBackground(PaintEventArgs e)
        {
            if (MyImage != null)
            {
                e.Graphics.DrawImageUnscaled(MyImage, this.MyDrawPosition);
            }
        }
    }
    #endregion
}
