/*
 * Owner-draws a ListView. OnDrawColumnHeader paints each header through HeaderStyle; in details
 * view OnDrawItem lays down the row colour plus the selected or hot-tracked look, and
 * OnDrawSubItem then draws each cell's check box, small image and text over it. VisualStyle
 * chooses the painter: Office2007 and Office2003 use their scheme, Standard hands drawing back to
 * the system, and any other value uses the style objects as configured. OnMouseMove and
 * OnMouseLeave keep HotItem current and invalidate only the rows whose look changes. Every style
 * setter relinks its object as Parent and repaints.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// A ListView that, with OwnerDraw on, draws its column headers with HeaderStyle and its
    /// selected and hot-tracked rows with SelectionStyle in the chosen visual style (the details
    /// view; the other views keep the system look).
    /// </summary>
    [ToolboxItem(true)]
    public class LLListView : ListView, IRefreshable, IStyleManager, ISupportInitialize
    {
        /// <summary>
        /// Kept so the StyleManager setter can leave the previous manager before joining a new one.
        /// </summary>
        private KStyleManager PStyleManager;
        protected LLListViewSelectionStyles PSelectionStyle = new LLListViewSelectionStyles();
        protected LLListViewHeaderStyle PHeaderStyle = new LLListViewHeaderStyle();
        protected ListViewVisualStyles PVisualStyle = ListViewVisualStyles.Office2007;
        protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
        protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
        protected bool PControlFirstCreation = true;
        /// <summary>
        /// Set by OnMouseMove, cleared by OnMouseLeave and compared against each row in OnDrawItem.
        /// It can outlive its row's removal from the list, which is why the handlers check
        /// HotItem.ListView before invalidating its bounds.
        /// </summary>
        private ListViewItem HotItem;

        public LLListView()
        {
            // Double buffering and painting only in WM_PAINT keep the owner-drawn headers and rows
            // from flickering while they repaint.
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint, true);
            // The style objects are linked back to this control; the setters redo this for any
            // replacement object.
            PSelectionStyle.Parent = this;
            PHeaderStyle.Parent = this;
        }

        public void DoRefresh()
        {
            Invalidate();
        }

        public void DoRefresh(Rectangle RefreshRactangle)
        {
            Invalidate(RefreshRactangle);
        }

        /// <summary>
        /// Nothing needs suspending; EndInit repaints once the properties have been set.
        /// </summary>
        public void BeginInit()
        {
        }

        public void EndInit()
        {
            Invalidate();
        }

        #region Properties

        [Category("Style Manager"), Description("Indicates the KStyleManager who manages the style of this control/component."), DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get { return PStyleManager; }
            set
            {
                // Leaving the old manager before joining the new one keeps the control registered
                // with at most one manager; assigning null only leaves the current one.
                if (PStyleManager != null)
                    PStyleManager.ExcludeClass(this);
                PStyleManager = value;
                if (PStyleManager != null)
                    PStyleManager.IncludeClass(this);
            }
        }

        /// <summary>Indicates whether all properties should be set with the starting values of the control.</summary>
        [Browsable(false), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool ControlFirstCreation
        {
            get { return PControlFirstCreation; }
            set { PControlFirstCreation = value; }
        }

        [Category("Style"), Description("Indicates the look of the selected and the hot-tracked items."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListViewSelectionStyles SelectionStyle
        {
            get { return PSelectionStyle; }
            // The new object is linked back to this control before the repaint.
            set { PSelectionStyle = value; PSelectionStyle.Parent = this; Invalidate(); }
        }

        /// <summary>
        /// Content visibility makes generated code set the properties of the existing object; this
        /// skips them entirely while the style is still at its defaults.
        /// </summary>
        public bool ShouldSerializeSelectionStyle() { return !PSelectionStyle.IsDefault; }

        [Category("Style"), Description("Indicates the look of the column headers."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public LLListViewHeaderStyle HeaderStyle
        {
            get { return PHeaderStyle; }
            set { PHeaderStyle = value; PHeaderStyle.Parent = this; Invalidate(); }
        }

        public bool ShouldSerializeHeaderStyle() { return !PHeaderStyle.IsDefault; }

        [Category("Style"), Description("Indicates the Visual Style of the control."), DefaultValue(ListViewVisualStyles.Office2007)]
        public ListViewVisualStyles VisualStyle
        {
            get { return PVisualStyle; }
            set { PVisualStyle = value; Invalidate(); }
        }

        [Category("Style"), Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."), DefaultValue(Office2003Schemes.Blue)]
        public Office2003Schemes Office2003Scheme
        {
            get { return POffice2003Scheme; }
            set { POffice2003Scheme = value; Invalidate(); }
        }

        [Category("Style"), Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."), DefaultValue(Office2007Schemes.Blue)]
        public Office2007Schemes Office2007Scheme
        {
            get { return POffice2007Scheme; }
            set { POffice2007Scheme = value; Invalidate(); }
        }

        #endregion

        #region Owner drawing

        protected override void OnDrawColumnHeader(DrawListViewColumnHeaderEventArgs e)
        {
            // Standard hands the header back to the system renderer.
            if (PVisualStyle == ListViewVisualStyles.Standard)
            {
                e.DrawDefault = true;
                base.OnDrawColumnHeader(e);
                return;
            }
            Rectangle r = e.Bounds;
            // The Office styles draw the header as a button in the Normal state and the chosen
            // scheme; any other value paints the background style as configured.
            if (PVisualStyle == ListViewVisualStyles.Office2007)
                PHeaderStyle.BackgroundStyle.PaintOffice2007Background(e.Graphics, r, POffice2007Scheme, Office2007BackgroundItem.Button, ControlStates.Normal);
            else if (PVisualStyle == ListViewVisualStyles.Office2003)
                PHeaderStyle.BackgroundStyle.PaintOffice2003(e.Graphics, r, POffice2003Scheme, ControlStates.Normal);
            else
                PHeaderStyle.BackgroundStyle.Paint(e.Graphics, r);
            using (Pen pen = new Pen(PHeaderStyle.BorderColor))
            {
                // Only the bottom and right edges are drawn, one pixel inside the bounds, so
                // neighbouring headers share one divider instead of doubling it.
                e.Graphics.DrawLine(pen, r.X, r.Bottom - 1, r.Right - 1, r.Bottom - 1);
                e.Graphics.DrawLine(pen, r.Right - 1, r.Y, r.Right - 1, r.Bottom - 1);
            }
            // The text is inset 4 pixels at each side and ends in an ellipsis when too long; a
            // 100-pixel header gives it 92 pixels starting at X + 4.
            TextRenderer.DrawText(e.Graphics, e.Header.Text, Font, new Rectangle(r.X + 4, r.Y, r.Width - 8, r.Height), ForeColor,
                Align(e.Header.TextAlign) | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
            // The base only raises DrawColumnHeader so handlers can draw on top; DrawDefault stays
            // false here, so the system does not paint over the custom header.
            base.OnDrawColumnHeader(e);
        }

        /// <summary>In the details view the row is styled here and its cells drawn in OnDrawSubItem.</summary>
        protected override void OnDrawItem(DrawListViewItemEventArgs e)
        {
            // Other views stay with the system because DrawSubItem, which draws the cell contents,
            // is raised only in details view.
            if (View != View.Details || PVisualStyle == ListViewVisualStyles.Standard)
            {
                e.DrawDefault = true;
                base.OnDrawItem(e);
                return;
            }
            // The row colour goes down first so the areas outside the selection path's corners
            // show the item's BackColor.
            using (SolidBrush back = new SolidBrush(e.Item.BackColor))
                e.Graphics.FillRectangle(back, e.Bounds);
            // Selection takes precedence; the hot look needs both the ListView's HotTracking
            // property and the row being HotItem.
            if (e.Item.Selected)
                PaintSelection(e.Graphics, e.Bounds, PSelectionStyle.SelectedStyle, ControlStates.Pressed);
            else if (HotTracking && e.Item == HotItem)
                PaintSelection(e.Graphics, e.Bounds, PSelectionStyle.HotTrackStyle, ControlStates.Hover);
            base.OnDrawItem(e);
        }

        protected override void OnDrawSubItem(DrawListViewSubItemEventArgs e)
        {
            if (View != View.Details || PVisualStyle == ListViewVisualStyles.Standard)
            {
                e.DrawDefault = true;
                base.OnDrawSubItem(e);
                return;
            }
            // The bounds are adjusted for column 0 only, where the check box and image come before
            // the text.
            Rectangle r = e.Bounds;
            if (e.ColumnIndex == 0)
            {
                // The bounds of column 0 can span the whole row, so they are cut to the first
                // column's width; with no columns the width is kept.
                r.Width = Columns.Count > 0 ? Columns[0].Width : r.Width;
                if (CheckBoxes)
                {
                    // The 13-pixel box is centred vertically, and the text area moves right by 18
                    // pixels: 3 of margin, 13 of box and 2 of gap.
                    CheckBoxRenderer.DrawCheckBox(e.Graphics, new Point(r.X + 3, r.Y + (r.Height - 13) / 2), e.Item.Checked ?
                        System.Windows.Forms.VisualStyles.CheckBoxState.CheckedNormal : System.Windows.Forms.VisualStyles.CheckBoxState.UncheckedNormal);
                    r.X += 18;
                    r.Width -= 18;
                }
                ImageList images = SmallImageList;
                // An explicit ImageIndex wins; otherwise the ImageKey is looked up, which yields
                // -1 for an unknown key. With no image list the index is -1 and the check below
                // never touches images.
                int index = images == null ? -1 : e.Item.ImageIndex >= 0 ? e.Item.ImageIndex : images.Images.IndexOfKey(e.Item.ImageKey);
                // An index past the end of the list draws no image, so an item whose ImageIndex
                // outlives a shrunken image list still paints.
                if (index >= 0 && index < images.Images.Count)
                {
                    images.Draw(e.Graphics, r.X + 2, r.Y + (r.Height - images.ImageSize.Height) / 2, index);
                    // With check boxes and 16-pixel images, a 100-pixel first column leaves 100 -
                    // 18 - 18 = 64 pixels, of which the text gets 60 after its 2-pixel insets.
                    r.X += images.ImageSize.Width + 2;
                    r.Width -= images.ImageSize.Width + 2;
                }
            }
            // Column 0, and every cell of a row with UseItemStyleForSubItems, takes the item's
            // colour and font; other cells take their own sub-item's.
            Color fore = e.ColumnIndex == 0 || e.Item.UseItemStyleForSubItems ? e.Item.ForeColor : e.SubItem.ForeColor;
            Font font = e.ColumnIndex == 0 || e.Item.UseItemStyleForSubItems ? e.Item.Font : e.SubItem.Font;
            // Math.Max keeps the width from going negative in a column narrower than its image and
            // margins; NoPrefix shows & as itself instead of an underline.
            TextRenderer.DrawText(e.Graphics, e.SubItem.Text, font, new Rectangle(r.X + 2, r.Y, Math.Max(0, r.Width - 4), r.Height), fore,
                Align(e.Header.TextAlign) | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis | TextFormatFlags.NoPrefix);
            base.OnDrawSubItem(e);
        }

        /// <summary>
        /// Any alignment other than Right or Center falls back to Left.
        /// </summary>
        private static TextFormatFlags Align(HorizontalAlignment alignment)
        {
            return alignment == HorizontalAlignment.Right ? TextFormatFlags.Right :
                alignment == HorizontalAlignment.Center ? TextFormatFlags.HorizontalCenter : TextFormatFlags.Left;
        }

        /// <summary>
        /// Draws one selected or hot-tracked row: the border style supplies a shape path, the
        /// background fills it and the border strokes it, with scheme and state chosen by
        /// VisualStyle.
        /// </summary>
        private void PaintSelection(Graphics g, Rectangle bounds, LLListViewSelectionStyle style, ControlStates state)
        {
            // One pixel comes off the width and height so the right and bottom strokes land inside
            // the bounds; a row 1 pixel wide or tall is skipped.
            Rectangle r = new Rectangle(bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1);
            if (r.Width <= 0 || r.Height <= 0)
                return;
            // The path is disposed only after both the fill and the stroke have used it.
            using (GraphicsPath path = style.BorderStyle.GetGraphicsPath(r))
            {
                if (PVisualStyle == ListViewVisualStyles.Office2007)
                {
                    style.BackgroundStyle.PaintOffice2007BackgroundPath(g, r, path, POffice2007Scheme, Office2007BackgroundItem.Button, state, true);
                    style.BorderStyle.PaintOffice2007WithGraphicsPath(g, path, POffice2007Scheme, state);
                }
                else if (PVisualStyle == ListViewVisualStyles.Office2003)
                {
                    style.BackgroundStyle.PaintOffice2003Path(g, r, path, POffice2003Scheme, state, true);
                    style.BorderStyle.Paint(g, r, true, Office2003BorderColors.Border);
                }
                else
                {
                    style.BackgroundStyle.PaintPath(g, path, r, true);
                    style.BorderStyle.Paint(g, r, false, Office2003BorderColors.Border);
                }
            }
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            base.OnMouseMove(e);
            // GetItemAt gives null where no row is under the pointer, which clears the hot row
            // just as leaving the control does.
            ListViewItem item = GetItemAt(e.X, e.Y);
            // Only a change of row invalidates, and then only the old and new rows' bounds, so
            // moving within one row costs no repaint.
            if (item != HotItem)
            {
                // An item since removed from this list is not invalidated, since its bounds no
                // longer belong here.
                if (HotItem != null && HotItem.ListView == this)
                    Invalidate(HotItem.Bounds);
                HotItem = item;
                if (item != null)
                    Invalidate(item.Bounds);
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            base.OnMouseLeave(e);
            // The same ListView check as in OnMouseMove guards the last hot row's repaint when the
            // pointer leaves.
            if (HotItem != null && HotItem.ListView == this)
                Invalidate(HotItem.Bounds);
            HotItem = null;
        }

        #endregion
    }
}
