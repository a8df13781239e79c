/*
 * Shows a tile whose content is an HTML string, laid out and painted by an InitialContainer built
 * from that string. Setting Content rebuilds the container and repaints the tile. Each paint draws
 * the tile background, then the HTML inset by OffSet on every side, then the tile buttons on top.
 */
using System.Drawing;
using System.Windows.Forms;
using System.ComponentModel;
using System.Drawing.Design;
using System.Drawing.Html;
using System.Reflection;
using SYSALIN.Controls.Grid.Container;

namespace SYSALIN.Controls.Grid.Container
{
    [ToolboxItem(true)]
    public class HtmlTile : Tile
    {
        private string content = "";
       
        protected InitialContainer htmlContainer;
        
        public HtmlTile()
        {
            HtmlRenderer.AddReference(Assembly.GetCallingAssembly());
        }

        [Editor ("System.ComponentModel.Design.MultilineStringEditor, System.Design",
            typeof(System.Drawing.Design.UITypeEditor))]
        [Localizable(true)]
        public string Content
        {
            get
            {
                return content;
            }
            set
            {
                // Assigning the same string again skips the container rebuild and the repaint.
                if (content != value)
                {
                    content = value;
                    InitHtmlContainer();
                    Invalidate();
                }
            }
        }


        protected override void OnPaint(PaintEventArgs e)
        {
            base.DrawBackGround(e.Graphics);
            // The background is drawn first so the HTML sits on it, and the buttons last so the
            // content never covers them.
            DrawHtmlContent(e);
            base.DrawButtons(e.Graphics);
        }

        /// <summary>
        /// Draws the content as HTML
        /// </summary>
        /// <param name="e"></param>
        private void DrawHtmlContent(PaintEventArgs e)
        {
            // The container stays null until Content is first changed, so a paint before that
            // builds it here.
            if (htmlContainer == null)
            {
                InitHtmlContainer();
            }

            Rectangle rec = this.ClientRectangle;
            // With a ClientRectangle of 0,0,200,100 and OffSet 5 the HTML gets 5,5,190,90.
            Rectangle recOriginal = new Rectangle(rec.X + OffSet, rec.Y + OffSet, rec.Width - 2 * OffSet, rec.Height - 2 * OffSet);
            htmlContainer.SetBounds(recOriginal);
            // Bounds are set and measured against the paint Graphics on every paint, so size
            // changes are picked up before drawing.
            htmlContainer.MeasureBounds(e.Graphics);
            htmlContainer.Paint(e.Graphics);
        }
        
        private void InitHtmlContainer ()
        {
            htmlContainer = new InitialContainer( Content);
           
        }


    }
}
