/*
 * Provides a container control that paints a one-pixel border and a header strip drawn by a
 * navigation-bar renderer. DisplayRectangle removes the border and header from the client area, so
 * docked or laid-out children sit below the header. The renderer falls back to an Office2003
 * renderer when none is set. The second class restricts a navigation bar's controls to
 * ExNavigationPanel instances and keeps the bar's PanelsVisible count and SelectedPanel in step as
 * panels are added or removed.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Drawing.Design;
using System.ComponentModel;

namespace SYSALIN.Controls.NavigationBar
{
	/// <summary>
	/// A container panel with a rendered header.
	/// </summary>
	[ToolboxBitmap(typeof(ExPanel),"SYSALIN.Controls.NavigationBar.ExPanel.bmp")]
	public class ExPanel : System.Windows.Forms.ContainerControl
	{
        /// <summary>
        /// Pixel height of the header strip, shared by OnPaint and DisplayRectangle so painting and
        /// child layout agree.
        /// </summary>
        private const int HEADER_HEIGHT = 24;
        private NavigationBarRendererBase _renderer;
        private string _headerText;

        public ExPanel()
        {
            // Double buffering with AllPaintingInWmPaint avoids flicker, and ResizeRedraw repaints
            // the whole panel on every resize.
            this.SetStyle(ControlStyles.DoubleBuffer,true);
            this.SetStyle(ControlStyles.AllPaintingInWmPaint,true);
            this.SetStyle(ControlStyles.ResizeRedraw, true);
            // When no renderer is set yet, this reads the colour from a newly created Office2003
            // renderer.
            this.BackColor = Renderer.PanelBackColor;
        }

        protected override void OnResize(System.EventArgs e)
        {
            base.OnResize (e);
            // Re-lays out the children against the recomputed DisplayRectangle.
            this.PerformLayout();
            this.Invalidate();
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            pe.Graphics.Clear(BackColor);
            Rectangle panelRect=new Rectangle(0,0,Width,Height);
            using(Pen borderPen=new Pen(Renderer.BorderColor))
            {
                // DrawRectangle covers width+1 by height+1 pixels, so shrinking by one keeps the
                // right and bottom edges visible.
                panelRect.Width-=1;
                panelRect.Height-=1;
                pe.Graphics.DrawRectangle(borderPen,panelRect);
            }
            {
                Rectangle textRect=new Rectangle(1,1,Width-1,HEADER_HEIGHT);
                Renderer.DrawHeader(pe.Graphics,textRect,HeaderText,true);
            }
        }

        public override Rectangle DisplayRectangle
        {
            get
            {
                Rectangle rect=base.DisplayRectangle;
                // Example: a 100x200 base rectangle becomes (1,1,98,198) and then (1,25,98,174).
                rect.Inflate(-1,-1);
                rect.Y+=HEADER_HEIGHT;
                rect.Height-=HEADER_HEIGHT;
                return rect;
            }
        }

        [TypeConverter(typeof(SYSALIN.Controls.NavigationBar.NavigationBarRendererTypeConverter)), DefaultValue(typeof(SYSALIN.Controls.NavigationBar.Office2003NavigationBarRenderer)), Category("ExPanel"), Description("Gets or sets the Panel\'s renderer")]
        public NavigationBarRendererBase Renderer
        {
            get
            {
                // The fallback renderer is not stored, so each read returns a different instance.
                if(_renderer==null)
                    return new Office2003NavigationBarRenderer();
                // The panel is registered with the renderer on every read of this property.
                _renderer.AddRenderedControl(this);
                return _renderer;
            }
            set
            {
                _renderer=value;
                Invalidate();
            }
        }
        [Category("ExPanel"),Description("Gets or sets the headertext")]
        public string HeaderText
        {
            get{return _headerText;}
            set
            {
                _headerText=value;
                Invalidate();
            }
        }

        protected override void Dispose(bool disposing)
        {
            base.Dispose(disposing);
        }
    }

    public class ExNavigationPanelControlCollection : Control.ControlCollection
    {
        private ExNavigationBar _navigationBar;

        public ExNavigationPanelControlCollection(ExNavigationBar owner) : base(owner)
        {
            _navigationBar=owner;
        }

        public override void Add(Control value)
        {
            // Rejects other control types before any layout or count changes.
            if(!(value is ExNavigationPanel))
                throw new ArgumentException("Only instances of type ExNavigationPanel are allowed!");
            ExNavigationPanel panel=value as ExNavigationPanel;
            // Suspending layout lets the add, the count update and the selection change produce a
            // single layout pass.
            _navigationBar.SuspendLayout();
            base.Add (value);
            _navigationBar.PanelsVisible++;
            // The first panel added becomes the selected one.
            if(_navigationBar.SelectedPanel==null)
            {
                _navigationBar.SelectedPanel=panel;
            }
            _navigationBar.ResumeLayout();
        }

        public override void Remove(Control value)
        {
            _navigationBar.SuspendLayout();
            base.Remove (value);
            // Kept in step with the increment in Add.
            _navigationBar.PanelsVisible--;
            // When the selected panel is removed, selection moves to the last remaining control.
            // If no controls remain, SelectedPanel is set to null.
            if(_navigationBar.SelectedPanel==value)
            {
                ExNavigationPanel panel=_navigationBar.Controls.Count>0 ? _navigationBar.Controls[_navigationBar.Controls.Count-1] as ExNavigationPanel : null;
                _navigationBar.SelectedPanel=panel;
            }
            _navigationBar.ResumeLayout();
        }
    }

}
