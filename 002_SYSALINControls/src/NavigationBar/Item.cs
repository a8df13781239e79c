using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.NavigationBar.Design;

namespace SYSALIN.Controls.NavigationBar
{
    /// <summary>
    /// One entry of an ItemPanel: an image with its text below. The panel paints it through
    /// ItemPanelRenderer, which records where image and text went; the panel's mouse handling
    /// sets the hover and pressed flags.
    /// </summary>
    [ToolboxItem(false)]
    [Designer(typeof(ItemDesigner))]
    public class Item : Control
    {
        public Image Image { get; set; }

        [Browsable(false)]
        public bool HoverImage { get; set; }

        [Browsable(false)]
        public bool HoverText { get; set; }

        [Browsable(false)]
        public bool MousePressed { get; set; }

        [Browsable(false)]
        public Rectangle ImageBounds { get; set; }

        [Browsable(false)]
        public Rectangle TextBounds { get; set; }
    }

    /// <summary>
    /// Pop-up beside a collapsed ExNavigationBar that shows the selected panel's content; when it
    /// loses focus it hands the content back to the bar.
    /// </summary>
    public class NavigationBarForm : Form
    {
        public NavigationBarForm()
        {
            FormBorderStyle = FormBorderStyle.None;
            ShowInTaskbar = false;
            StartPosition = FormStartPosition.Manual;
        }

        public ExNavigationBar NavigationBar { get; set; }

        protected override void OnDeactivate(System.EventArgs e)
        {
            base.OnDeactivate(e);
            if (NavigationBar != null)
                NavigationBar.HideForm();
        }
    }

    /// <summary>
    /// The Office 2003 renderer in Office 2007's light blue colours.
    /// </summary>
    public class Office2007NavigationBarRenderer : Office2003NavigationBarRenderer
    {
        public Office2007NavigationBarRenderer()
        {
            BorderColor = Color.FromArgb(101, 147, 207);
            HeaderColorFrom = Color.FromArgb(227, 239, 255);
            HeaderColorTo = Color.FromArgb(175, 210, 255);
            HeaderTextColor = Color.FromArgb(21, 66, 139);
            PanelTextColor = Color.FromArgb(21, 66, 139);
            PanelColorFrom = Color.FromArgb(227, 239, 255);
            PanelColorTo = Color.FromArgb(173, 209, 255);
            PanelOverColorFrom = Color.FromArgb(255, 252, 220);
            PanelOverColorTo = Color.FromArgb(255, 214, 125);
            PanelSelectedColorFrom = Color.FromArgb(255, 217, 170);
            PanelSelectedColorTo = Color.FromArgb(255, 177, 78);
        }
    }
}
