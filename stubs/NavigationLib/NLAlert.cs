// Stands in for the NavigationLib controls library (namespace Draterio.Windows.Forms.v1.NavigationLib), which no
// registry serves: its alert, a notice window at the lower right of the screen that closes itself after
// AutoCloseInterval milliseconds, or when clicked.
using System;
using System.Collections.ObjectModel;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.NavigationLib
{
    public class NLAlert : Component, ISupportInitialize
    {
        public KStyleManager StyleManager { get; set; }

        public Collection<NLAlertItem> Items { get; } = new Collection<NLAlertItem>();

        /// <summary>Shows the item's notice; a notice of the same item still open is closed first.</summary>
        public void Show(NLAlertItem item)
        {
            Close(item);
            item.Window = new NLAlertWindow(item);
            item.Window.Show();
        }

        public void Close(NLAlertItem item)
        {
            if (item.Window != null && !item.Window.IsDisposed)
                item.Window.Close();
            item.Window = null;
        }

        public void BeginInit() { }
        public void EndInit() { }
    }

    public class NLAlertItem
    {
        /// <summary>Milliseconds the notice stays; 0 keeps it until it is clicked.</summary>
        public int AutoCloseInterval { get; set; } = 5000;
        public AlertAnimationTypes AnimationType { get; set; }
        public string TitleText { get; set; } = "";
        public string DescriptionText { get; set; } = "";
        public ForegroundImageStyle ForegroundImage { get; } = new ForegroundImageStyle();

        internal Form Window;
    }

    sealed class NLAlertWindow : Form
    {
        readonly NLAlertItem _item;
        readonly Timer _timer = new Timer { Interval = 15 };
        readonly int _top;
        DateTime _closeAt;

        public NLAlertWindow(NLAlertItem item)
        {
            _item = item;
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            TopMost = true;
            StartPosition = FormStartPosition.Manual;
            BackColor = SystemColors.Info;
            ForeColor = SystemColors.InfoText;
            Size = new Size(320, 100);
            Rectangle area = Screen.PrimaryScreen.WorkingArea;
            _top = area.Bottom - Height - 8;
            // HardSlide starts below the working area and slides up into place.
            Location = new Point(area.Right - Width - 8, item.AnimationType == AlertAnimationTypes.HardSlide ? area.Bottom : _top);
            _timer.Tick += OnTick;
            Click += (s, e) => Close();
        }

        protected override bool ShowWithoutActivation => true;

        protected override void OnShown(EventArgs e)
        {
            base.OnShown(e);
            _closeAt = DateTime.Now.AddMilliseconds(_item.AutoCloseInterval);
            _timer.Start();
        }

        void OnTick(object sender, EventArgs e)
        {
            if (Top > _top)
                Top = Math.Max(_top, Top - 10);
            else if (_item.AutoCloseInterval > 0 && DateTime.Now >= _closeAt)
                Close();
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            e.Graphics.DrawRectangle(SystemPens.WindowFrame, 0, 0, Width - 1, Height - 1);
            int left = 10;
            Image image = _item.ForegroundImage.Image;
            if (image != null)
            {
                int size = Math.Min(image.Height, Height - 20);
                e.Graphics.DrawImage(image, 10, 10, size * image.Width / image.Height, size);
                left += size * image.Width / image.Height + 10;
            }
            using (Font bold = new Font(Font, FontStyle.Bold))
                TextRenderer.DrawText(e.Graphics, _item.TitleText, bold, new Rectangle(left, 10, Width - left - 10, 20), ForeColor, TextFormatFlags.EndEllipsis);
            TextRenderer.DrawText(e.Graphics, _item.DescriptionText, Font, new Rectangle(left, 32, Width - left - 10, Height - 42), ForeColor,
                TextFormatFlags.WordBreak | TextFormatFlags.EndEllipsis);
        }

        protected override void Dispose(bool disposing)
        {
            if (disposing)
                _timer.Dispose();
            base.Dispose(disposing);
        }
    }
}
