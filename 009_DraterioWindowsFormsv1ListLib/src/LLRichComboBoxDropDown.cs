/*
 * Hosts a read-only, single-selection, full-row LLRichDataGridView that fills a panel. On every
 * paint it turns the area left free by the header, footer and border into Padding, which keeps the
 * grid inside that area. DisplayRectangle subtracts that Padding from the client size, giving the
 * area the docked grid fills. The other methods serve a combo box built on this grid: they find a
 * row by text or value in a given column, and they size or draw the image that a column's cells
 * show.
 */
using System;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.Common;

using System.Drawing;

namespace Draterio.Windows.Forms.v1.ListLib
{
    internal class LLRichComboBoxDropDown : KPanelControlBase
    {
        protected LLRichDataGridView PDataGridView = new LLRichDataGridView();

        public LLRichComboBoxDropDown()
        {
            PDataGridView.RowHeadersVisible = false;
            PDataGridView.MultiSelect = false;
            PDataGridView.SelectionMode = DataGridViewSelectionMode.FullRowSelect;
            PDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.None;
            PDataGridView.AllowUserToResizeRows = false;
            PDataGridView.AllowUserToAddRows = false;
            PDataGridView.AllowUserToDeleteRows = false;
            PDataGridView.ReadOnly = true;

            PDataGridView.Dock = DockStyle.Fill;
            PDataGridView.AllowFilter = false;

            Controls.Add(PDataGridView);
        }

        public LLRichDataGridView DataGridView
        {
            get
            {
                return PDataGridView;
            }
        }

        /// <summary>
        /// Client size minus Padding, clamped at zero. For example, ClientSize 100x50 with Padding
        /// 2,20,2,18 gives (2,20,96,12), and a Padding larger than the client gives zero width or
        /// height rather than a negative one.
        /// </summary>
        public override Rectangle DisplayRectangle
        {
            get
            {
                Size MyDisplayRectangle = ClientSize;
                Padding MyPadding = Padding;
                return new Rectangle(MyPadding.Left, MyPadding.Top,
                                     Math.Max(MyDisplayRectangle.Width - MyPadding.Horizontal, 0),
                                     Math.Max(MyDisplayRectangle.Height - MyPadding.Vertical, 0));
            }
        }

        /// <summary>
        /// Finds where the grid may sit and stores that area as Padding, which both the docked grid
        /// and DisplayRectangle use.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            Rectangle MyContentRectangle = MyContainerInnerRectangle;

            // With both header and footer visible, the area starts from the whole control and only
            // its sides are trimmed for the border, because the header and footer cover the top
            // and bottom edges. For example, a 200x150 control with header 20, footer 18 and a
            // Raised border gives (1,20,198,112) and so Padding 1,20,1,18.
            if (PHeaderStyle.Visible && PFooterStyle.Visible)
            {
                MyContentRectangle = new Rectangle(0, 0, this.Width, this.Height);
                MyContentRectangle.Y += PHeaderStyle.Height;
                MyContentRectangle.Height -= PHeaderStyle.Height;
                MyContentRectangle.Height -= PFooterStyle.Height;

                AdjustBorderType(ref MyContentRectangle, false);
            }
            else
            {
                //set up border
                if (PContainerStyle.BorderStyle.BorderShape.BottomLeft == BorderShapes.Straight ||
                   PContainerStyle.BorderStyle.BorderShape.BottomRight == BorderShapes.Straight ||
                   PContainerStyle.BorderStyle.BorderShape.TopLeft == BorderShapes.Straight ||
                   PContainerStyle.BorderStyle.BorderShape.TopRight == BorderShapes.Straight)
                {
                    // If any corner is straight, the area is rebuilt from the full control and
                    // trimmed on all four sides for the border; if every corner is non-straight,
                    // MyContainerInnerRectangle is kept as it is.
                    MyContentRectangle = new Rectangle(0, 0, this.Width, this.Height);
                    AdjustBorderType(ref MyContentRectangle, true);
                }

                // The header and footer heights are then taken off the top and bottom of whichever
                // rectangle was chosen above.
                if (PHeaderStyle.Visible)
                {
                    MyContentRectangle.Y += PHeaderStyle.Height;
                    MyContentRectangle.Height -= PHeaderStyle.Height;
                }

                if (PFooterStyle.Visible)
                {
                    MyContentRectangle.Height -= PFooterStyle.Height;
                }
            }

            // Padding is the distance from each control edge to the content area, so the right and
            // bottom values come from Width minus Right and Height minus Bottom.
            Padding MyPadding = new Padding(MyContentRectangle.Left, MyContentRectangle.Top,
                                             this.Width - MyContentRectangle.Right, this.Height - MyContentRectangle.Bottom);

            // Padding is assigned only when a side differs, so a paint that finds the same layout
            // leaves Padding untouched.
            if (MyPadding.Left != Padding.Left ||
                MyPadding.Top != Padding.Top ||
                MyPadding.Right != Padding.Right ||
                MyPadding.Bottom != Padding.Bottom)
            {
                Padding = MyPadding;
            }

            base.OnPaint(e);
        }

        /// <summary>
        /// Shrinks the rectangle by the border's thickness for the current BorderType: one pixel
        /// per side for the single raised and sunken kinds, two for SunkenOuter, RaisedSunkenInner
        /// and SunkenRaisedInner, and nothing for any other type. The height is trimmed only when
        /// AdjustHeight is true.
        /// </summary>
        private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight)
        {
            switch (PContainerStyle.BorderStyle.BorderType)
            {
                default: break;//do nothing
                case BorderTypes.Raised:
                case BorderTypes.Sunken:
                case BorderTypes.SunkenInner:
                case BorderTypes.RaisedOuter:
                case BorderTypes.RaisedInner: MyRectangle.Inflate(-1, 0); if (AdjustHeight)
                        MyRectangle.Inflate(0, -1); break;
                case BorderTypes.SunkenOuter:
                // Inflate(-2,0) takes 4 pixels off the width and Width += 1 gives one back. For
                // example, x 0 and width 200 become x 2 and width 197, which leaves 2 pixels on
                // the left and 1 on the right.
                case BorderTypes.RaisedSunkenInner: MyRectangle.Inflate(-2, 0); MyRectangle.Width += 1;
                    if (AdjustHeight)
                        MyRectangle.Inflate(0, -2); break;
                case BorderTypes.SunkenRaisedInner: MyRectangle.Inflate(-2, 0); if (AdjustHeight)
                        MyRectangle.Inflate(0, -2); break;
            }
        }

        /// <summary>
        /// Returns the index of the first row whose cell in MyColumn, turned into a string, equals
        /// MyString (when exact) or begins with it (otherwise), or -1 when no row matches. Cells
        /// with a null value are skipped, comparisons are case-sensitive, and an empty MyString in
        /// prefix mode matches the first non-null cell.
        /// </summary>
        public int FindStringPosition(string MyString, DataGridViewColumn MyColumn, bool exact)
        {
            int ColumnIndex = MyColumn.Index;
            for (int i = 0; i < PDataGridView.Rows.Count; i++)
            {
                DataGridViewRow MyRow = PDataGridView.Rows[i];
                if (MyRow.Cells[ColumnIndex].Value != null)
                {
                    if (exact)
                    {
                        if (MyString.Equals(MyRow.Cells[ColumnIndex].Value.ToString()))
                        {
                            return i;
                        }
                    }
                    else //if starts with
                    {
                        if (MyRow.Cells[ColumnIndex].Value.ToString().StartsWith(MyString))
                        {
                            return i;
                        }
                    }
                }
            }
            return -1;
        }

        /// <summary>
        /// Gives the fixed Image size for an image column, or the ImageList size for a rich combo
        /// or entry column. Returns Size.Empty for any other kind of column, or when the column has
        /// no image or no list.
        /// </summary>
        public Size GetDisplayImageSize(DataGridViewColumn MyColumn)
        {
            if (MyColumn is DataGridViewImageColumn)
            {
                if (((DataGridViewImageColumn)MyColumn).Image != null)
                {
                    return ((DataGridViewImageColumn)MyColumn).Image.Size;
                }
            }
            else if (MyColumn is RichDataGridViewComboColumn)
            {
                RichDataGridViewComboColumn MyComboColumn = (RichDataGridViewComboColumn)MyColumn;
                if (MyComboColumn.ImageList != null)
                {
                    return MyComboColumn.ImageList.ImageSize;
                }
            }
            else if (MyColumn is RichDataGridViewEntryColumn)
            {
                RichDataGridViewEntryColumn MyEntryColumn = (RichDataGridViewEntryColumn)MyColumn;
                if (MyEntryColumn.ImageList != null)
                {
                    return MyEntryColumn.ImageList.ImageSize;
                }
            }

            return Size.Empty;
        }
        /// <summary>
        /// Returns the index of the first row whose cell in MyColumn equals Value by Value.Equals,
        /// or -1. A null Value returns -1 without scanning. Because Equals is used, a boxed int 5
        /// does not match a cell holding long 5.
        /// </summary>
        public int FindValueIndex(object Value, DataGridViewColumn MyColumn)
        {
            int ValueIndex = -1;
            if (Value != null)
            {
                for (int i = 0; i < PDataGridView.Rows.Count; i++)
                {
                    DataGridViewRow MyRow = PDataGridView.Rows[i];
                    if (Value.Equals(MyRow.Cells[MyColumn.Index].Value))
                    {
                        ValueIndex = i;
                        break;
                    }
                }
            }
            return ValueIndex;
        }

        /// <summary>
        /// Draws the cell's image from its column's ImageList, scaled into MyImageRectangle.
        /// Nothing is drawn when the column has no ImageList or when no valid index is found.
        /// </summary>
        public void DrawImage(Graphics MyGraphics, DataGridViewCell MyCell, Rectangle MyImageRectangle)
        {
            if (MyCell is RichDataGridViewEntryCell)
            {
                RichDataGridViewEntryColumn MyEntryColumn = (RichDataGridViewEntryColumn)MyCell.OwningColumn;
                RichDataGridViewEntryCell MyEntryCell = (RichDataGridViewEntryCell)MyCell;

                int ImageIndex = -1;

                if (MyEntryColumn.ImageList != null)
                {
                    //first check by image index from cell
                    if (MyEntryCell.ImageIndex > -1 &&
                        MyEntryColumn.ImageList.Images.Count > MyEntryCell.ImageIndex)
                    {
                        ImageIndex = MyEntryCell.ImageIndex;

                    }
                    else if (MyEntryColumn.ImageList.Images.ContainsKey(MyEntryCell.ImageKey))
                    {
                        // The ImageKey is used only when ImageIndex is negative or not below the
                        // image count; for example, ImageIndex 5 with 3 images falls back to the
                        // key.
                        ImageIndex = MyEntryColumn.ImageList.Images.IndexOfKey(MyEntryCell.ImageKey);
                    }

                    if (ImageIndex > -1)
                    {
                        MyEntryColumn.ImageList.Draw(MyGraphics, MyImageRectangle.Left, MyImageRectangle.Top, MyImageRectangle.Width, MyImageRectangle.Height, ImageIndex);
                    }
                }
            }
            else if (MyCell is RichDataGridViewComboCell)
            {
                RichDataGridViewComboColumn MyComboColumn = (RichDataGridViewComboColumn)MyCell.OwningColumn;
                RichDataGridViewComboCell MyComboCell = (RichDataGridViewComboCell)MyCell;

                int ImageIndex = -1;

                if (MyComboColumn.ImageList != null)
                {
                    //check @ item index
                    LLListBoxItem MyItem = MyComboCell.GetListBoxItem(MyComboCell.Value);
                    // Combo cells use only the ImageIndex of the list item that matches the cell
                    // value, with no key fallback; an index outside 0 to Count-1 draws nothing.
                    if (MyItem.ImageIndex > -1 && MyComboColumn.ImageList.Images.Count > MyItem.ImageIndex)
                    {
                        ImageIndex = MyItem.ImageIndex;
                    }

                    if (ImageIndex > -1)
                    {
                        MyComboColumn.ImageList.Draw(MyGraphics, MyImageRectangle.Left, MyImageRectangle.Top, MyImageRectangle.Width, MyImageRectangle.Height, ImageIndex);
                    }
                }
            }
        }
    }
}
