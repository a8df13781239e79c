/*
 * Acts as a container control for one navigation bar page. It holds the caption text, a footer
 * flag, a layout rectangle and two images. The Text setter refreshes the parent only when the text
 * really changes. The two image getters fall back to built-in resources when no image has been
 * assigned. ToolboxItem(false) keeps the class out of the designer toolbox.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.NavigationBar
{
    /// <summary>
    /// ナビゲーション バーのアイテムを表す新しいクラスを表します
    /// 
    /// NavBarItemの代わりに、コントロールを格納できるコンテナとして
    /// 作り替えたいとう。
    /// </summary>
    [ToolboxItem(false)]
    public class ExNavigationPanel : ContainerControl
    {
        #region Variables
        private IContainer components = null;
        private Image _panelImage = null;
        private Image _footerImage = null;
        private bool _inFooter = false;
        /// <summary>
        /// Starts empty; in this class only the RectItem property reads or writes it.
        /// </summary>
        private Rectangle _rectItem = new Rectangle();
        #endregion

        #region Standard code
        /// <summary> 
        /// Clean up any resources being used.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing && components != null)
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        #region Component Designer generated code

        /// <summary> 
        /// Required method for Designer support - do not modify 
        /// the contents of this method with the code editor.
        /// </summary>
        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }
        #endregion

        /// <summary>
        /// コンストラクター
        /// </summary>
        public ExNavigationPanel()
            : base()
        {
            // At this point the new control has no parent, so setting Text here stores the caption
            // without refreshing anything.
            this._inFooter = false;
            this.Text = "ExNavigationPanel";
        }
        #endregion

        /// <summary>
        /// 親のナビゲーションバーを取得します
        /// </summary>
        /// <returns></returns>
        private ExNavigationBar ParentBar()
        {
            // Returns null when there is no parent or the parent is not an ExNavigationBar,
            // because of the as cast.
            return this.Parent as ExNavigationBar;
        }

        #region Properties
        internal Rectangle RectItem
        {
            get { return this._rectItem; }
            set { this._rectItem = value; }
        }

        /// <summary>
        /// Gets the text associated with the <see cref="T:System.Windows.Forms.Control" />.
        /// </summary>
        /// 
        /// <returns>
        /// The text associated with the control.
        /// </returns>
        [Browsable(true)]
        [EditorBrowsable(EditorBrowsableState.Always)]
		public override String Text {
			get
			{
				return base.Text;
			}
			set
			{
				// Skipping equal values avoids repainting the parent when nothing changed. Refresh
				// repaints the parent at once, so the new caption shows right away.
				if(base.Text != value)
				 {
					base.Text = value;
					if(this.Parent != null)
						this.Parent.Refresh();
				}
			}
		}		

        /// <summary>
        /// フッターに表示するかどうかを取得または設定します
        /// </summary>
		[Category("ExNavigationPanel")]
        [Description("Is panel visible in footer")]
		public bool InFooter
		{
			get
			{
				return this._inFooter;
			}
			set
			{
				// Only stores the flag. Unlike Text, it triggers no repaint or parent refresh.
				this._inFooter = value;
			}
		}

        /// <summary>
        /// フッターのイメージ
        /// </summary>
		[Category("ExNavigationPanel")]
        [Description("Image in the footer representing the ExNavigationPanel.")]
        [DefaultValue(typeof(Image), null)]
		public Image FooterImage
		{
			get
			{
				// With no image assigned, each call returns the result of ToBitmap on the
				// NavBar_Small resource instead of null. The stored field stays null.
				if(_footerImage == null)
					return Resources.NavBar_Small.ToBitmap();
				else
					return this._footerImage;
			}
			set
			{
				this._footerImage = value;
			}
		}

        /// <summary>
        /// パネルのイメージ
        /// </summary>
        [Category("ExNavigationPanel")]
        [Description("Image on left side of the ExNavigationPanel.")]
        [DefaultValue(typeof(Image), null)]
        public Image PanelImage
        {
            get
            {
                // Same fallback as FooterImage, using the NavBar_Large resource.
                if (_panelImage == null)
                    return Resources.NavBar_Large.ToBitmap();
                else
                    return this._panelImage;
            }
            set
            {
                this._panelImage = value;
            }
        }
        #endregion
    }
}
