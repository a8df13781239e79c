using System;
using System.Collections.Generic;
using SYSALIN.Controls.Grid.Data;
using System.Diagnostics;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Buttons;
using SYSALIN.Controls.Grid.Columns;

namespace SYSALIN.Controls.Grid.Cells
{
    public class HyperlinkContainerCell : TreeListCell
    {
        /// <summary>
        /// List of Links in this cell
        /// </summary>
        List<HyperlinkDescription> links = new List<HyperlinkDescription>();
        /// <summary>
        /// Containing link beneath mouse pointer (or null)
        /// </summary>
        HyperlinkDescription hoverlink;
        
        /// <summary>
        /// Padding is Left, Top, Right, Bottom; Top is the vertical start of the first link.
        /// </summary>
        Padding padding = new Padding(4, 6, 4, 4);
        Point imageOffSet = new Point(4, 2);
        Point textOffSet = new Point(4, 2);
        /// <summary>
        /// Stored as a field but rewritten for every link during Paint.
        /// </summary>
        private int xPosText;

        public HyperlinkContainerCell()
        {
        }

        /// <summary>
        /// Append hyperlink
        /// </summary>
        /// <param name="link">Hyperlink description</param>
        public void AddLink(HyperlinkDescription link)
        {
            links.Add(link);
        }
        
        /// <summary>
        /// Change mousepointer and invalidate if mouse pointer is 
        /// above a different link
        /// </summary>
        /// <param name="e"></param>
        public override void OnMouseHover(MouseEventArgs e)
        {            
            base.OnMouseHover(e);
            // Local hoverLink is the new hit, field hoverlink is the previous one; they differ
            // only by case.
            HyperlinkDescription hoverLink = GetHoverLink(e.Location);
            
            if (hoverLink != null)
            {
                Cursor.Current = Cursors.Hand;
            }
            else
            {
                Cursor.Current = Cursors.Default;
            }
            
            // Repaint only when the hovered link changes, so repeated hover events do not
            // invalidate again.
            if (hoverLink != hoverlink)
            {
                hoverlink = hoverLink;                
                UpdateColumnHover(hoverLink);
                this.TreeListView.Invalidate(Bounds);
            }
        }

        /// <summary>
        /// Change state of each link to not hover unless link
        /// is equal to hoverLink
        /// </summary>
        /// <param name="hoverLink"></param>
        private void UpdateColumnHover(HyperlinkDescription hoverLink)
        {
            foreach (HyperlinkDescription link in links)
            {
                // set state to not hovering
                link.Hover = false;
                if (link == hoverLink)
                {
                    // state hozering
                    link.Hover = true;
                }
            }
        }

        /// <summary>
        /// Get link above mouse pointer or nulö
        /// </summary>
        /// <param name="point"></param>
        /// <returns></returns>
        private HyperlinkDescription GetHoverLink(Point point)
        {
            foreach (HyperlinkDescription link in links)
            {
                // Uses the link Bounds computed in the last Paint; before the first paint no link
                // is hit.
                if (link.Bounds.Contains(point))
                {
                    return link;
                }
            }
            return null;
        }

        /// <summary>
        /// Invoke action link and ask column to notify subscribers
        /// (Only when using TreeListHyperLinkContainerColumn is used;
        /// TreeListHyperLinkColumn dont provide a container)
        /// </summary>
        /// <param name="e"></param>
        public override void OnMouseClick(MouseEventArgs e)
        {
            base.OnMouseClick(e);
            // Relies on hover state from OnMouseHover; a click without a preceding hover does
            // nothing.
            if (hoverlink != null)
            {
                // Only call if container-Column type used                
                TreeListHyperlinkContainerColumn containerColumn = ParentColumn as TreeListHyperlinkContainerColumn;
                if (containerColumn != null)
                {                    
                    containerColumn.OnLinkClick(hoverlink);
                }

                // Only perfom action if specific destination is set
                if (hoverlink.NavigateToUrl)
                {
                    // Launches the URL through the shell with no further checks.
                    Process.Start(hoverlink.Url);
                }
            }
        }

        /// <summary>
        /// Reset hover state and invalidate
        /// </summary>
        /// <param name="e"></param>
        public override void OnMouseLeave(MouseEventArgs e)
        {
            base.OnMouseLeave(e);
            // Clears hover flags on links, but the hoverlink field keeps its value, so a later
            // click can still act on it.
            UpdateColumnHover(null);
            this.TreeListView.Invalidate(Bounds);
        }

        /// <summary>
        /// Offset image from left upper edge of cell
        /// </summary>
        public Point ImageOffSet
        {
            get
            {
                return imageOffSet;
            }
            set
            {
                imageOffSet = value;
            }
        }
        
        /// <summary>
        /// Offset text from left upper edge of cell
        /// </summary>
        public Point TextOffSet
        {
            get
            {
                return textOffSet;
            }
            set
            {
                textOffSet = value;
            }
        }

        /// <summary>
        /// Padding of the cell
        /// </summary>
        public Padding Padding
        {
            get
            {
                return padding;
            }
            set
            {
                padding = value;
            }
        }

        /// <summary>
        /// Render the container cell.
        /// </summary>
        /// <param name="g"></param>
        /// <param name="font"></param>
        /// <param name="textBrush"></param>
        /// <param name="bounds"></param>
        /// <param name="indention"></param>
        /// <param name="expansionWidth"></param>
        public override void Paint(Graphics g, Font font, SolidBrush textBrush, Rectangle bounds, int indention, int expansionWidth)
        {            
            bool hasImage = (CellImage != null);
            // Running vertical position; each link is stacked below the previous one.
            int yOffsetText = bounds.Top + padding.Top;
            int xPosBaseline = 0;
            
            if (hasImage)
            {                                
                int xPosImage = bounds.Left + Padding.Left;
                int yImage = bounds.Top + Padding.Top + imageOffSet.Y;
                // Only false when Padding.Left is zero or negative, in which case the image is
                // skipped but still reserves width.
                if (bounds.Left < xPosImage)
                {
                    g.DrawImageUnscaled(CellImage, xPosImage, yImage);                       
                }
                // Text for every link starts to the right of the cell image.
                xPosBaseline += Padding.Left + CellImage.Width + imageOffSet.X;                
            }            

            foreach (HyperlinkDescription link in links)
            {               
                xPosText = xPosBaseline + bounds.Left + link.PaddingText.Left + padding.Left + textOffSet.X;
                Size textSize = TextRenderer.MeasureText(link.Text, link.LinkFont);
                // textOffSet.Y is added before each link, so it adds to the spacing between links
                // as well as the top gap.
                yOffsetText += textOffSet.Y;

                if (link.Image != null)
                {                                      
                    int yImage = yOffsetText + link.ImageOffset.Y;
                    xPosText += link.ImageOffset.X;
                    // BoundsImage is set only when the link has an image; HyperLinkPainter draws
                    // the image whenever BoundsImage is non-empty.
                    link.BoundsImage = new Rectangle(xPosText, yImage, link.ImageSize.Width,link.ImageSize.Height);                    
                    xPosText += link.ImageSize.Width;
                    xPosText += link.PaddingText.Left;                    
                }
                
                // The right padding shrinks the clickable and drawn text area, so a small text
                // width can make Bounds very narrow or empty.
                int right = textSize.Width + xPosText - padding.Right;
                
                Rectangle bounds2 = Rectangle.FromLTRB(xPosText, yOffsetText, right, yOffsetText + textSize.Height);
                link.Bounds = bounds2;
                // Next link starts below this text plus its bottom padding, e.g. 15 px text with 2
                // px padding moves down 17 px.
                yOffsetText += textSize.Height + link.PaddingText.Bottom;
                
                HyperLinkPainter.Paint(
                    g,                    
                    link,
                    link.Hover, 
                    StringAlignment.Near);
            }
        }
    }
}
