// Stands in for QAlbum.ScalablePictureBox (a scalable picture viewer control that no registry serves): a PictureBox
// that shows the picture at its own size, scaled down to fit when it is larger than the control.
using System;
using System.Drawing;
using System.Windows.Forms;

namespace QAlbum
{
    public class ScalablePictureBox : PictureBox
    {
        public ScalablePictureBox() { SizeMode = PictureBoxSizeMode.CenterImage; }

        public Image Picture
        {
            get => Image;
            set { Image = value; FitPicture(); }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            FitPicture();
        }

        void FitPicture() =>
            SizeMode = Image != null && (Image.Width > ClientSize.Width || Image.Height > ClientSize.Height)
                ? PictureBoxSizeMode.Zoom : PictureBoxSizeMode.CenterImage;
    }
}
