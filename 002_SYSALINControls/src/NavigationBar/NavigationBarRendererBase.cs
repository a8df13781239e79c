/*
 * Base renderer for the navigation bar, holding a panel back color, a border color and a list of
 * controls it has rendered. Every Draw method is an empty virtual for subclasses to override.
 * DrawHeaderImage is the only one with a body: it draws an image and trims the space used from the
 * caller's rectangle.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using System.Windows.Forms;

namespace SYSALIN.Controls.NavigationBar {
    public class NavigationBarRendererBase {
        internal List<Control> RenderedControls {
            get { return _renderedControls; }
            set { _renderedControls = value; }
        }
        /// <summary>
        /// Adds the control only if the list does not already contain it, so repeated calls keep a
        /// single entry.
        /// </summary>
        internal void AddRenderedControl(Control control){
            if(_renderedControls.Contains(control) == false){
                _renderedControls.Add(control);
            }
        }
        List<Control> _renderedControls = new List<Control>();
        protected Color _panelBackColor = Color.White;
        protected Color _borderColor = Color.DarkBlue;
        public NavigationBarRendererBase(){
        }
        public Color PanelBackColor {
            get {
                return _panelBackColor;
            }
            set {
                _panelBackColor = value;
            }
        }
        public Color BorderColor {
            get {
                return _borderColor;
            }
            set {
                _borderColor = value;
            }
        }
        /// <summary>
        /// The image is centered vertically in r and placed with X equal to its top gap. For r =
        /// (0,10,200,30) and a 16x16 image, Y is 17, X is 7 and Right is 23, so r becomes
        /// (23,10,177,30). Because r is passed by reference, the caller's rectangle shrinks.
        /// </summary>
        protected virtual void DrawHeaderImage(ref Rectangle r, Graphics g, Image headerImage){
            Rectangle imageBounds = r;
            imageBounds.Y = r.Top + r.Height / 2 - headerImage.Height / 2;
            imageBounds.X = imageBounds.Y - r.Y;
            imageBounds.Size = new Size(headerImage.Width, headerImage.Height);
            g.DrawImage(headerImage, imageBounds);
            r.X += imageBounds.Right;
            r.Width -= imageBounds.Right;
        }
        public virtual void DrawHeader(Graphics g, Rectangle r,string text, bool expanded){
        }
        public virtual void DrawPanelHeader(Graphics g, Rectangle r, string text, Image image, bool expanded, bool mouseover){
        }
        public virtual void DrawSplitter(Graphics g, Rectangle r, bool epxanded){
        }
        public virtual void DrawPanel(Graphics g, ExNavigationPanel panel, ExNavigationPanel hoveredPanel, ExNavigationPanel selectedPanel, bool expanded){
        }
        public virtual void DrawFooter(Graphics g, Rectangle r){
        }     
        public virtual void DrawCollapsedArea(Graphics g, Rectangle r, ExNavigationPanel selectedPanel, bool mouseHover, bool mouseDown){
        }
        public virtual void DrawExpansionIndicator(Graphics g, Rectangle headerBounds, bool expanded, Rectangle expansionBounds, bool mousehover){
        }
    }
}
