using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Printing;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;
using Draterio.Windows.Forms.v1.ListLib.Design;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// The LLGridPrintDocument class enables to print the contents of a DataGridView.
    /// </summary>
    [ToolboxBitmap(typeof(LLGridPrintDocument), "LLGridPrintDocument.ico")]
    [Designer(typeof(LLGridPrintDocumentDesigner))]
    [LicenseProvider(typeof(KWF1LicenseProvider))]
    public class LLGridPrintDocument : PrintDocument
    {
        #region Protected Members

        /// <summary>
        /// The DataGridView that should be printed.
        /// </summary>
        protected DataGridView PDataGridView = null;
        
        /// <summary>
        /// Indicates whether the column headers should be printed on every page.
        /// </summary>
        protected bool PHeaderOnEveryPage = true;

        /// <summary>
        /// Indicates whether the page numbers should be printed on bottom of every page.
        /// </summary>
        protected bool PPageNumbers = true;

        /// <summary>
        /// Indicates the prefix for page numbers.
        /// </summary>
        protected string PPageNumberPrefix = "Page : ";

        #endregion

        #region Private Members

        /// <summary>
        /// Keeps a list of column lists. Each list is a page cover.
        /// </summary>
        private List<List<DataGridViewColumn>> MyColumnList = new List<List<DataGridViewColumn>>();
        
        /// <summary>
        /// Indicates whether the print is starting.
        /// </summary>
        private bool MyPrintStarting = true;

        /// <summary>
        /// Current page no while printing.
        /// </summary>
        private int MyCurrentPageNo = 0;

        /// <summary>
        /// Current raw no while printing.
        /// </summary>
        private int MyCurrentRowNo = 0;
        
        /// <summary>
        /// Current column list no while printing.
        /// </summary>
        private int MyCurrentColumnListNo = 0;

        /// <summary>
        /// Start raw no for the new page while printing. (Next page uses this raw no while printing).
        /// </summary>
        private int MyPageStartRowNo = 0;

        /// <summary>
        /// TextStyle used while printing the DataGridView.
        /// </summary>
        private TextStyle MyTextStyle = new TextStyle();

        /// <summary>
        /// Image style used while printing the DataGridView.
        /// </summary>
        private ForegroundImageStyle MyImageStyle = new ForegroundImageStyle();

        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates the DataGridView to print.
        /// </summary>
        [Category("Print")]
        [Description("Indicates the DataGridView to print.")]
        [DefaultValue(null)]
        public DataGridView DataGridView
        {
            get
            {
                return PDataGridView;
            }
            set
            {
                PDataGridView = value;
            }
        }

        /// <summary>
        /// Indicates whether column headers should be printed on every page.
        /// </summary>
        [Category("Print")]
        [Description("Indicates whether column headers should be printed on every page.")]
        [DefaultValue(true)]
        public bool HeaderOnEveryPage
        {
            get
            { 
                return PHeaderOnEveryPage; 
            }
            set 
            { 
                PHeaderOnEveryPage = value; 
            }
        }

        /// <summary>
        /// Indicates whether page numbers should be printed on bottom of the pages.
        /// </summary>
        [Category("Print")]
        [Description("Indicates whether page numbers should be printed on bottom of the pages.")]
        [DefaultValue(true)]
        public bool PageNumbers
        {
            get
            {
                return PPageNumbers;
            }
            set
            {
                PPageNumbers = value;
            }
        }
        
        /// <summary>
        /// Indicates the prefix for page numbers.
        /// </summary>
        [Category("Print")]
        [Description("Indicates the prefix for page numbers.")]
        [DefaultValue("Page : ")]
        [Localizable(true)]
        public string PageNumberPrefix
        {
            get
            {
                return PPageNumberPrefix;
            }
            set
            {
                PPageNumberPrefix = value;
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the LLGridPrintDocument class.
        /// </summary>
        public LLGridPrintDocument() : base()
        {
            // Check license.
            if (System.Reflection.Assembly.GetCallingAssembly() != typeof(LLGridPrintDocument).Assembly)
            {
                KWF1LicenseProvider.CheckLicense(typeof(LLGridPrintDocument), this);
            }
        }

        #endregion

        #region PrintDocument Events

        /// <summary>
        /// Fires before the printing.
        /// </summary>
        /// <param name="e">PrintEventArgs instance.</param>
        protected override void OnBeginPrint(PrintEventArgs e)
        {
            // We should have had a datagridview... 
            if (PDataGridView == null)
            {
                throw new ArgumentException("No datagridview defined.");
            }

            MyPrintStarting = true;

            base.OnBeginPrint(e);
        }

        /// <summary>
        /// Prints the pages.
        /// </summary>
        /// <param name="e">PrintPageEventArgs instance.</param>
        protected override void OnPrintPage(PrintPageEventArgs e)
        {
            // Column slices are computed on the first page instead of in OnBeginPrint, because the
            // margin bounds only become known once a page is being printed.
            base.OnPrintPage(e);

            // Makes necessary calculations for printing
            // like column widths etc...
            if (MyPrintStarting)
            {
                PreparePrinting(e.MarginBounds);

                MyPrintStarting = false;
            }

            // Makes the print...
            int MyHeight = e.MarginBounds.Y;
            int MyWidth = e.MarginBounds.X;

            // Prints the column headers...
            if (PDataGridView.ColumnHeadersVisible)
            {
                // Without repeated headers, only the first MyColumnList.Count pages print headers,
                // which covers one row band of column slices. Every later band starts without
                // headers.
                if (MyCurrentPageNo < MyColumnList.Count ||
                    PHeaderOnEveryPage)
                {
                    // Header cells are laid out left to right from MarginBounds.X, so their x
                    // positions line up with the data cells drawn below them for the same slice.
                    foreach (DataGridViewColumn MyColumn in MyColumnList[MyCurrentColumnListNo])
                    {
                        Rectangle MyColumnHeaderRect = new Rectangle(MyWidth,
                                                                    MyHeight,
                                                                    MyColumn.Width,
                                                                    PDataGridView.ColumnHeadersHeight);

                        e.Graphics.FillRectangle(Brushes.LightGray, MyColumnHeaderRect);

                        e.Graphics.DrawRectangle(Pens.Black, MyColumnHeaderRect);

                        MyColumnHeaderRect.Inflate(-1, -1);

                        // Title
                        MyTextStyle.Font = MyColumn.HeaderCell.InheritedStyle.Font;
                        MyTextStyle.ForeColor = MyColumn.HeaderCell.InheritedStyle.ForeColor;
                        MyTextStyle.TextAlign = DataGridViewContentAlignmentToContentAlignment(MyColumn.HeaderCell.InheritedStyle.Alignment);

                        MyTextStyle.PaintWithText(e.Graphics,
                                                MyColumnHeaderRect,
                                                PDataGridView.RightToLeft,
                                                MyColumn.HeaderText);

                        MyWidth += MyColumn.Width;
                    }

                    MyHeight += PDataGridView.ColumnHeadersHeight;
                }
            }

            // MyCurrentRowNo is not used in printing because we should know the last printed
            // rawno too.
            MyCurrentRowNo = MyPageStartRowNo;

            // The loop always starts from MyPageStartRowNo, so every column slice of a band prints
            // the same rows. A band's rows are only moved past once its last slice has been
            // printed.
            do
            {
                // No rows left to print...
                if (MyCurrentRowNo >= PDataGridView.Rows.Count)
                {
                    break;
                }

                // If the next rows height does not fit into the
                // page, then this page is finished, unless it is the first row of the page...
                if (MyHeight + PDataGridView.Rows[MyCurrentRowNo].Height > e.MarginBounds.Bottom &&
                    MyCurrentRowNo != MyPageStartRowNo)
                {
                    break;
                }

                // Do not print invisible or new row...
                if (PDataGridView.Rows[MyCurrentRowNo].Visible && !PDataGridView.Rows[MyCurrentRowNo].IsNewRow)
                {
                    MyWidth = e.MarginBounds.X;

                    foreach (DataGridViewColumn MyColumn in MyColumnList[MyCurrentColumnListNo])
                    {
                        // Cells are looked up by MyColumn.Index, the column's position in the
                        // grid, not by its display order. Reordered columns therefore still take
                        // the right cell.
                        DataGridViewCell MyCell = PDataGridView.Rows[MyCurrentRowNo].Cells[MyColumn.Index];

                        Rectangle MyCellRect = new Rectangle(MyWidth,
                                                            MyHeight,
                                                            MyColumn.Width,
                                                            PDataGridView.Rows[MyCurrentRowNo].Height);

                        // A style that sets no back colour leaves the cell unfilled, so the page
                        // background shows through.
                        if (MyCell.InheritedStyle.BackColor != Color.Empty)
                        {
                            SolidBrush MyBrush = new SolidBrush(MyCell.InheritedStyle.BackColor);

                            e.Graphics.FillRectangle(MyBrush, MyCellRect);

                            MyBrush.Dispose();
                        }

                        e.Graphics.DrawRectangle(Pens.Black, MyCellRect);

                        // The cell is shrunk by one pixel on each side after its border is drawn,
                        // so the content is painted inside the border instead of over it.
                        MyCellRect.Inflate(-1, -1);

                        if (MyColumn is RichDataGridViewProgressColumn)
                        {
                            // RichDataGridViewProgressCell
                            RichDataGridViewProgressCell MyRichDataGridViewProgressCell = (RichDataGridViewProgressCell)MyCell;

                            MyRichDataGridViewProgressCell.DrawCellForeground(e.Graphics,
                                                                            MyCellRect,
                                                                            MyCell.Value,
                                                                            true);
                        }
                        else if (MyColumn is RichDataGridViewEntryColumn)
                        {
                            // RichDataGridViewEntryCell
                            RichDataGridViewEntryCell MyRichDataGridViewEntryCell = (RichDataGridViewEntryCell)MyCell;

                            MyRichDataGridViewEntryCell.DrawCellForeground(e.Graphics,
                                                                        MyCellRect,
                                                                        PDataGridView.Rows[MyCurrentRowNo].Cells[MyColumn.Index].Value,
                                                                        PDataGridView.Rows[MyCurrentRowNo].Cells[MyColumn.Index].FormattedValue,
                                                                        true,
                                                                        true);
                        }
                        else if (MyColumn is RichDataGridViewComboColumn)
                        {
                            // RichDataGridViewComboCell
                            RichDataGridViewComboCell MyRichDataGridViewComboCell = (RichDataGridViewComboCell)MyCell;

                            MyRichDataGridViewComboCell.DrawCellForeground(e.Graphics,
                                                                        MyCellRect,
                                                                        true,
                                                                        true);
                        }
                        else if (MyColumn is RichDataGridViewCheckColumn)
                        {
                            // RichDataGridViewCheckCell
                            RichDataGridViewCheckCell MyRichDataGridViewCheckCell = (RichDataGridViewCheckCell)MyCell;

                            MyRichDataGridViewCheckCell.DrawCellForeground(e.Graphics,
                                                                        MyCellRect,
                                                                        false);
                        }
                        else if (MyColumn is DataGridViewCheckBoxColumn)
                        {
                            // DataGridViewCheckBoxCell
                            DataGridViewCheckBoxCell MyDataGridViewCheckBoxCell = (DataGridViewCheckBoxCell)MyCell;

                            // Any formatted value that is not a bool, such as null or DBNull, is
                            // printed as the mixed state.
                            CheckState MyCheckState = CheckState.Indeterminate;

                            if (MyDataGridViewCheckBoxCell.FormattedValue is bool &&
                                (bool)MyDataGridViewCheckBoxCell.FormattedValue)
                            {
                                MyCheckState = CheckState.Checked;
                            }
                            else if (MyDataGridViewCheckBoxCell.FormattedValue is bool && 
                                    !(bool)MyDataGridViewCheckBoxCell.FormattedValue)
                            {
                                MyCheckState = CheckState.Unchecked;
                            }
                            
                            DrawSystemCheckBox(e.Graphics,
                                                MyCellRect, 
                                                MyCheckState);
                        }
                        else if (MyColumn is DataGridViewLinkColumn)
                        {
                            // DataGridViewLinkCell
                            DataGridViewLinkCell MyDataGridViewLinkCell = (DataGridViewLinkCell)MyCell;

                            // Force a forecolor rather than forecolor set inside the style.
                            MyTextStyle.ForeColor = MyDataGridViewLinkCell.LinkColor;

                            DrawText(e.Graphics,
                                    MyCellRect,
                                    MyDataGridViewLinkCell.LinkColor,
                                    MyCell,
                                    MyCell.FormattedValue.ToString());
                        }
                        else if (MyColumn is DataGridViewButtonColumn)
                        {
                            // DataGridViewButtonCell
                            Rectangle MyButtonRect = MyCellRect;

                            // The button face is made two pixels narrower than the cell, while its
                            // caption is still centred in the full cell rectangle.
                            MyButtonRect.Width -= 2;

                            ControlPaint.DrawButton(e.Graphics,
                                                    MyButtonRect,
                                                    ButtonState.Normal);

                            DrawText(e.Graphics,
                                    MyCellRect,
                                    MyCell.InheritedStyle.ForeColor,
                                    MyCell,
                                    MyCell.FormattedValue.ToString());
                        }
                        else if (MyColumn is DataGridViewImageColumn)
                        {
                            DataGridViewImageCell MyDataGridViewImageCell = (DataGridViewImageCell)MyCell;

                            // Image cells whose value is an icon print nothing apart from their
                            // background and border.
                            if (!MyDataGridViewImageCell.ValueIsIcon)
                            {
                                MyImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
                                MyImageStyle.Image = MyDataGridViewImageCell.Value as Image;

                                // The Normal and NotSet layouts draw the image at its own size.
                                // Every other layout stretches it to fit the cell.
                                if (MyDataGridViewImageCell.ImageLayout == DataGridViewImageCellLayout.Normal ||
                                    MyDataGridViewImageCell.ImageLayout == DataGridViewImageCellLayout.NotSet)
                                {
                                    MyImageStyle.StretchImage = false;
                                }
                                else
                                {
                                    MyImageStyle.StretchImage = true;
                                }

                                // The clip keeps a large unstretched image from painting over the
                                // neighbouring cells. It must be reset afterwards, or every later
                                // drawing on this page would be clipped to this cell.
                                e.Graphics.SetClip(MyCellRect);

                                MyImageStyle.Paint(e.Graphics,
                                                    MyCellRect,
                                                    PDataGridView.RightToLeft);

                                e.Graphics.ResetClip();
                            }
                        }
                        else
                        {
                            // DataGridViewTextBoxCell or non-catched cell type...
                            DrawText(e.Graphics,
                                    MyCellRect,
                                    MyCell.InheritedStyle.ForeColor,
                                    MyCell,
                                    MyCell.FormattedValue.ToString());
                        }

                        MyWidth += MyColumn.Width;
                    }

                    MyHeight += PDataGridView.Rows[MyCurrentRowNo].Height;
                }

                MyCurrentRowNo++;
            }
            while (MyCurrentRowNo != PDataGridView.Rows.Count);

            // Each page prints one column slice, so the slice index moves forward on every page.
            // The row band only moves forward once the slice index wraps back to zero further
            // down.
            MyCurrentColumnListNo++;
            MyCurrentPageNo++;

            // Prints the bottom; page number...
            {
                {
                    // Print the page number
                    if (PPageNumbers)
                    {
                        // The page number is centred in the strip between the bottom margin and
                        // the bottom edge of the page. With a zero bottom margin this strip has no
                        // height.
                        Rectangle MyPageNumberRect = new

                        Rectangle(e.MarginBounds.Left,
                                e.MarginBounds.Bottom,
                                e.MarginBounds.Width,
                                e.PageBounds.Bottom - e.MarginBounds.Bottom);

                        StringFormat mf = new StringFormat();
                        mf.Alignment = StringAlignment.Center;
                        mf.LineAlignment = StringAlignment.Center;
                        // The number comes after MyCurrentPageNo has been incremented, so the
                        // first page shows 1.
                        e.Graphics.DrawString(PPageNumberPrefix + MyCurrentPageNo.ToString(),
                                                Control.DefaultFont,
                                                Brushes.Gray,
                                                MyPageNumberRect,
                                                mf);

                        mf.Dispose();
                    }

                    // More pages?
                    if (MyCurrentRowNo < PDataGridView.Rows.Count ||
                        MyCurrentColumnListNo < MyColumnList.Count)
                    {
                        e.HasMorePages = true;
                    }

                    // Prepare next page's column start...
                    if (MyCurrentColumnListNo > MyColumnList.Count - 1)
                    {
                        MyCurrentColumnListNo = 0;
                        MyPageStartRowNo = MyCurrentRowNo;
                    }
                }
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Both styles belong to this document and are reused for every page, so they are disposed
        /// together with it.
        /// </summary>
        protected override void Dispose(bool disposing)
        {
            if (disposing)
            {
                MyTextStyle.Dispose();
                MyImageStyle.Dispose();
            }

            base.Dispose(disposing);
        }

        #endregion

        #region Private Helper Methods

        /// <summary>
        /// Draws text in the specified graphics, using specified rectangle, text color, cell style and text.
        /// </summary>
        /// <param name="MyGraphics">Graphics to print with.</param>
        /// <param name="MyRectangle">Rectangle to print within.</param>
        /// <param name="MyTextColor">Text Color if no style assigned on the cell.</param>
        /// <param name="MyCell">Cell to recieve the style from.</param>
        /// <param name="MyText">Text to be printed.</param>
        private void DrawText(Graphics MyGraphics, Rectangle MyRectangle, Color MyTextColor, DataGridViewCell MyCell, string MyText)
        {
            // The cell's font and alignment are taken on every call because MyTextStyle is shared
            // by all cells and header cells and would otherwise keep the last cell's values.
            MyTextStyle.Font = MyCell.InheritedStyle.Font;
            MyTextStyle.ForeColor = MyTextColor;
            MyTextStyle.TextAlign = DataGridViewContentAlignmentToContentAlignment(MyCell.InheritedStyle.Alignment);
            // The size is measured from the cell's formatted value, not from MyText. Both callers
            // pass the same string, so this only matters if a caller passes different text.
            Size MyStringSize = MyTextStyle.MeasureStringWithText(MyGraphics, DataGridView.RightToLeft, MyCell.FormattedValue.ToString()).ToSize();

            // Wrapping is turned off when the text is wider or taller than the cell and turned on
            // when it fits.
            if (MyStringSize.Width > MyRectangle.Width ||
                MyStringSize.Height > MyRectangle.Height)
            {
                MyTextStyle.TextWrap = false;
            }
            else
            {
                MyTextStyle.TextWrap = true;
            }

            MyTextStyle.PaintWithText(MyGraphics, MyRectangle, PDataGridView.RightToLeft, MyText);
        }

        /// <summary>
        /// Draws a standart windows check box at specified graphics, rectangle and check state.
        /// </summary>
        /// <param name="MyGraphics">Graphics to print with.</param>
        /// <param name="MyRectangle">Rectangle to print within.</param>
        /// <param name="MyCheckState">Indicates the check state to be printed.</param>
        private void DrawSystemCheckBox(Graphics MyGraphics, Rectangle MyRectangle, CheckState MyCheckState)
        {
            // The checked and the indeterminate states both add ButtonState.Checked. What
            // separates them is the mixed check box drawn below.
            ButtonState MyButtonState = ButtonState.Normal;

            switch (MyCheckState)
            {
                case CheckState.Checked:
                    MyButtonState = MyButtonState | ButtonState.Checked;
                    break;

                case CheckState.Indeterminate:
                    MyButtonState = MyButtonState | ButtonState.Checked;
                    break;

                case CheckState.Unchecked:
                    break;
            }

            if (MyCheckState == CheckState.Indeterminate)
            {
                // A disabled grid prints its check boxes with the inactive look, the same as on
                // screen.
                if (!DataGridView.Enabled)
                {
                    ControlPaint.DrawMixedCheckBox(MyGraphics,
                                                    MyRectangle,
                                                    MyButtonState | ButtonState.Inactive);
                }
                else
                {
                    ControlPaint.DrawMixedCheckBox(MyGraphics,
                                                    MyRectangle,
                                                    MyButtonState);
                }
            }
            else
            {
                if (!DataGridView.Enabled)
                {
                    ControlPaint.DrawCheckBox(MyGraphics,
                                                MyRectangle,
                                                MyButtonState | ButtonState.Inactive);
                }
                else
                {
                    ControlPaint.DrawCheckBox(MyGraphics,
                                                MyRectangle,
                                                MyButtonState);
                }
            }
        }

        /// <summary>
        /// Converts DataGridViewContentAlignment to ContentAlignment.
        /// </summary>
        /// <param name="alignment">DataGridViewContentAlignment to be converted.</param>
        private ContentAlignment DataGridViewContentAlignmentToContentAlignment(DataGridViewContentAlignment alignment)
        {
            // Any value without its own case, including NotSet and MiddleLeft, maps to MiddleLeft.
            ContentAlignment MyAlignment = ContentAlignment.MiddleLeft;

            switch (alignment)
            {
                case DataGridViewContentAlignment.BottomCenter:
                    MyAlignment = ContentAlignment.BottomCenter;
                    break;

                case DataGridViewContentAlignment.BottomLeft:
                    MyAlignment = ContentAlignment.BottomLeft;
                    break;

                case DataGridViewContentAlignment.BottomRight:
                    MyAlignment = ContentAlignment.BottomRight;
                    break;

                case DataGridViewContentAlignment.MiddleCenter:
                    MyAlignment = ContentAlignment.MiddleCenter;
                    break;

                case DataGridViewContentAlignment.MiddleRight:
                    MyAlignment = ContentAlignment.MiddleRight;
                    break;

                case DataGridViewContentAlignment.TopCenter:
                    MyAlignment = ContentAlignment.TopCenter;
                    break;

                case DataGridViewContentAlignment.TopLeft:
                    MyAlignment = ContentAlignment.TopLeft;
                    break;

                case DataGridViewContentAlignment.TopRight:
                    MyAlignment = ContentAlignment.TopRight;
                    break;
            }

            return MyAlignment;
        }

        /// <summary>
        /// Prepares the printing parameters; like column widths, visibilities etc...
        /// </summary>
        /// <param name="MyMargin">Rectange which defines page margins.</param>
        private void PreparePrinting(Rectangle MyMargin)
        {
            int MyTotalColumnWidth = 0;

            MyColumnList.Clear();

            List<DataGridViewColumn> MyColumnListToPrint = new List<DataGridViewColumn>();

            // The visible columns in display order. (Mono's DataGridViewColumnCollection returns
            // null from GetFirstColumn/GetNextColumn, so the columns are ordered here.)
            List<DataGridViewColumn> MyVisibleColumns = new List<DataGridViewColumn>();
            foreach (DataGridViewColumn MyGridColumn in PDataGridView.Columns)
                if (MyGridColumn.Visible)
                    MyVisibleColumns.Add(MyGridColumn);
            MyVisibleColumns.Sort((a, b) => a.DisplayIndex.CompareTo(b.DisplayIndex));

            DataGridViewColumn MyColumn = MyVisibleColumns.Count > 0 ? MyVisibleColumns[0] : null;

            while (MyColumn != null)
            {
                // When the next column would go past the margin width, the current slice is closed
                // and a new one begins. For example, with a width of 700 and columns of 300, 300
                // and 200, the result is {300, 300} and {200}. A single column wider than the
                // margin still gets a slice of its own and is cut off at the page edge.
                if (MyTotalColumnWidth + MyColumn.Width > MyMargin.Width)
                {
                    MyColumnList.Add(MyColumnListToPrint);
                    MyColumnListToPrint = new List<DataGridViewColumn>();

                    MyTotalColumnWidth = 0;
                }

                MyColumnListToPrint.Add(MyColumn);
                MyTotalColumnWidth += MyColumn.Width;
                MyColumn = MyVisibleColumns.IndexOf(MyColumn) + 1 < MyVisibleColumns.Count ? MyVisibleColumns[MyVisibleColumns.IndexOf(MyColumn) + 1] : null;

                // The last slice is added once the column walk ends. With no visible columns
                // MyColumnList stays empty.
                if (MyColumn == null &&
                    MyColumnListToPrint.Count > 0)
                {
                    MyColumnList.Add(MyColumnListToPrint);
                }
            }
            
            // All cursors start from zero here so that printing the same document a second time
            // starts again at the first row and slice.
            MyCurrentRowNo = 0;
            MyCurrentPageNo = 0;
            MyCurrentColumnListNo = 0;
            MyPageStartRowNo = 0;
        }

        #endregion
    }
    
    /// <summary>
    /// Collection of LLCarousel.
    /// </summary>
    [Serializable]
    public class LLCarouselItemCollection : System.Collections.CollectionBase, IRefreshable
    {
        #region Internal Members

        /// <summary>
        /// Owner LLCarousel instance.
        /// </summary>
        private LLCarousel MyOwner = null;

        /// <summary>
        /// Parent IRefreshable instance.
        /// </summary>
        internal IRefreshable Parent = null;

        #endregion

        #region IRefreshable Members

        /// <summary>
        /// Performs a complete refresh on the parent IRefresable.
        /// </summary>
        public void DoRefresh()
        {
            if (Parent != null)
            {
                Parent.DoRefresh();
            }
        }

        /// <summary>
        /// Performs a partial refresh on the parent IRefresable.
        /// </summary>
        /// <param name="RefreshRactangle">Rectangle that defines drawing area.</param>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            if (Parent != null)
            {
                Parent.DoRefresh(RefreshRactangle);
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of the LLCarouselItemCollection class.
        /// </summary>
        /// <param name="owner">LLCarousel that owns the collection.</param>
        internal LLCarouselItemCollection(LLCarousel owner)
        {
            MyOwner = owner;
            Parent = owner;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Adds an LLCarouselItem to the LLCarousel collection.
        /// </summary>
        /// <param name="item">LLCarouselItem to be added.</param>
        public void Add(LLCarouselItem item)
        {
            // ParentCarousel is only set in OnInsertComplete and OnSetComplete, and only cleared
            // on removal, replacement or clearing, so it shows whether the item is owned by a carousel right
            // now.
            if (item.ParentCarousel != null)
            {
                throw new ArgumentException("item belongs to another collection!");
            }
            else if (!List.Contains(item))
            {
                List.Add(item);
            }
        }

        /// <summary>
        /// Removes an LLCarouselItem from the LLCarousel collection.
        /// </summary>
        /// <param name="item">LLCarouselItem to be removed.</param>
        public void Remove(LLCarouselItem item)
        {
            List.Remove(item);
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns an LLCarouselItem at the specified position.
        /// </summary>
        public LLCarouselItem this[int index]
        {
            get
            {
                return (LLCarouselItem)List[index];
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Determines whether the collection contains the specified item.
        /// </summary>
        /// <param name="item">LLCarouselItem to be searched.</param>
        /// <returns>true if item is found; otherwise false.</returns>
        public bool Contains(LLCarouselItem item)
        {
            return List.Contains(item);
        }

        /// <summary>
        /// Returns the index of specified item.
        /// </summary>
        /// <param name="item">LLCarouselItem to get index for.</param>
        /// <returns>Index of the item, -1 if item is not found.</returns>
        public int IndexOf(LLCarouselItem item)
        {
            return List.IndexOf(item);
        }

        #endregion

        #region CollectionBase Overrides

        /// <summary>
        /// Fires after inserting an LLCarouselItem to the collection.
        /// </summary>
        /// <param name="index">Index of the inserted item.</param>
        /// <param name="value">Object value of the inserted item.</param>
        protected override void OnInsertComplete(int index, object value)
        {
            LLCarouselItem MyTempItem = (LLCarouselItem)value;

            MyTempItem.ParentCarousel = MyOwner;
            MyTempItem.Parent = this;

            DoRefresh();
        }

        /// <summary>
        /// Fires after removing an LLCarouselItem from the collection.
        /// </summary>
        /// <param name="index">Index of the removed item.</param>
        /// <param name="value">Object value of the removed item.</param>
        protected override void OnRemoveComplete(int index, object value)
        {
            // Removal clears both back-references, so the item can be added to a carousel again
            // afterwards.
            LLCarouselItem MyTempItem = (LLCarouselItem)value;

            MyTempItem.ParentCarousel = null;
            MyTempItem.Parent = null;

            DoRefresh();
        }

        /// <summary>
        /// Fires after setting an LLCarouselItem in the collection.
        /// </summary>
        /// <param name="index">Index of the set item.</param>
        /// <param name="oldValue">Old value of the item.</param>
        /// <param name="newValue">New value of the item.</param>
        protected override void OnSetComplete(int index, object oldValue, object newValue)
        {
            // A replaced item is detached before the new one is attached, which keeps every item
            // owned by at most one collection.
            LLCarouselItem MyOldItem = (LLCarouselItem)oldValue;

            MyOldItem.ParentCarousel = null;
            MyOldItem.Parent = null;

            LLCarouselItem MyNewItem = (LLCarouselItem)newValue;

            MyNewItem.ParentCarousel = MyOwner;
            MyNewItem.Parent = this;

            DoRefresh();
        }

        /// <summary>
        /// Fires before clearing the collection.
        /// </summary>
        protected override void OnClear()
        {
            foreach (LLCarouselItem MyTempItem in List)
            {
                MyTempItem.ParentCarousel = null;
                MyTempItem.Parent = null;
            }
        }

        /// <summary>
        /// Fires after clearing the collection.
        /// </summary>
        protected override void OnClearComplete()
        {
            DoRefresh();
        }

        #endregion
    }
    public class LLRichDataGridViewCellButtonDropDownEventArgs : EventArgs
    {
        #region Protected Members

        protected DataGridViewCell PCell;
        protected LLRichDataGridViewCellButton PCellButton;

        #endregion

        #region Public Properties

        public DataGridViewCell Cell
        {
            get
            {
                return PCell;
            }
        }

        public LLRichDataGridViewCellButton CellButton
        {
            get
            {
                return PCellButton;
            }
        }

        #endregion

        #region Constructors

        public LLRichDataGridViewCellButtonDropDownEventArgs(DataGridViewCell cell, 
                                                            LLRichDataGridViewCellButton cellButton)
            : base()
        { 
            PCell = cell;
            PCellButton = cellButton;
        }

        #endregion
    }
    /// <summary>
    /// Hosts RichDataGridViewProgressCell.
    /// </summary>
    [ToolboxBitmap(typeof(RichDataGridViewProgressColumn), "RichDataGridViewProgressColumn.ico")]
    public class RichDataGridViewProgressColumn : DataGridViewColumn, ISupportInitialize, IStyleManager
    {
        #region Protected Members

        protected PaintStyle PProgressBackgroundStyle = new PaintStyle();

        protected BorderStyle PProgressBorderStyle = new BorderStyle();

        protected PaintStyle PProgressForegroundStyle = new PaintStyle();

        protected int PProgressMaximum = 100;

        protected int PProgressMinimum = 0;

        protected bool PProgressTextVisible = false;

        protected bool PControlFirstCreation = true;

        protected System.Windows.Forms.LeftRightAlignment PPercentageAlignment = LeftRightAlignment.Left;
        
        #endregion

        #region Private Members

        private KStyleManager PStyleManager = null;

        #endregion

        #region Internal Members

        protected bool Initializing = false;

        #endregion

        #region Properties

        /// <summary>
        /// Indicates the KStyleManager who manages the style of this control/component.
        /// </summary>
        [Category("Style Manager")]
        [Description("Indicates the KStyleManager who manages the style of this control/component.")]
        [DefaultValue(null)]
        public KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }
            set
            {
                // The column is taken out of the old manager before being registered with the new
                // one, so it is never managed by two managers at once.
                if (PStyleManager != null)
                {
                    PStyleManager.ExcludeClass(this);
                }

                PStyleManager = value;

                if (PStyleManager != null)
                {
                    PStyleManager.IncludeClass(this);
                }
            }
        }

        #endregion

        #region ISupportInitialize Members

        /// <summary>
        /// Fires while beginning initialization of the control/component.
        /// </summary>
        public void BeginInit()
        {
            Initializing = true;
        }

        /// <summary>
        /// Fires after ending initialization of the control/component.
        /// </summary>
        public void EndInit()
        {
            // The hook runs while Initializing is still true, so code placed in it can tell that
            // it is running during initialization.
            OnFinishingInitialization();

            Initializing = false;
        }

        /// <summary>
        /// Fires after ending initialization of the control/component.
        /// Put your 'creation complete' codes in the function.
        /// </summary>
        protected void OnFinishingInitialization()
        {
            ;
        }

        #endregion

        #region Progress properties

        /// <summary>
        /// Indicates whether all properties should be set with the starting values of the control.
        /// </summary>
        [Browsable(false)]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
        public bool ControlFirstCreation
        {
            get
            {
                return PControlFirstCreation;
            }
            set
            {
                PControlFirstCreation = value;
            }
        }
        /// <summary>
        /// Indicates the BorderStyle of Progress Columns.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the BorderStyle of Progress Columns.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public BorderStyle ProgressBorderStyle
        {
            get
            {
                return PProgressBorderStyle;
            }
            set
            {
                PProgressBorderStyle = value;

                // A column that is not yet part of a grid only stores the value. A repaint happens
                // once it is attached and painted.
                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }
        /// <summary>
        /// The designer only serializes this style when it differs from its defaults.
        /// </summary>
        public bool ShouldSerializeProgressBorderStyle()
        {
            return !PProgressBorderStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the BackgroundStyle of Progress Columns.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the BackgroundStyle of Progress Columns.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle ProgressBackgroundStyle
        {
            get
            {
                return PProgressBackgroundStyle;
            }
            set
            {
                PProgressBackgroundStyle = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }
        public bool ShouldSerializeProgressBackgroundStyle()
        {
            return !PProgressBackgroundStyle.IsDefault;
        }
        
        /// <summary>
        /// Indicates the ForegroundStyle of Progress Columns.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the ForegroundStyle of Progress Columns.")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public PaintStyle ProgressForegroundStyle
        {
            get
            {
                return PProgressForegroundStyle;
            }
            set
            {
                PProgressForegroundStyle = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }
        public bool ShouldSerializeProgressForegroundStyle()
        {
            return !PProgressForegroundStyle.IsDefault;
        }

        /// <summary>
        /// Indicates whether text should be shown on the Progress.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates whether text should be shown on the Progress.")]
        [DefaultValue(false)]
        public bool ProgressTextVisible
        {
            get
            {
                return PProgressTextVisible;
            }
            set
            {
                PProgressTextVisible = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }

        /// <summary>
        /// Indicates the Maximum value for the Progress.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the Maximum value for the Progress.")]
        [DefaultValue(100)]
        public int ProgressMaximum
        {
            get
            {
                return PProgressMaximum;
            }
            set
            {
                PProgressMaximum = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }

        /// <summary>
        /// Indicates the Minimum value for the Progress.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the Minimum value for the Progress.")]
        [DefaultValue(0)]
        public int ProgressMinimum
        {
            get
            {
                return PProgressMinimum;
            }
            set
            {
                PProgressMinimum = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }

        /// <summary>
        /// Indicates the alignment of percentage sign in the text.
        /// </summary>
        [Category("Progress")]
        [Description("Indicates the alignment of percentage sign in the text.")]
        [DefaultValue(LeftRightAlignment.Left)]
        public System.Windows.Forms.LeftRightAlignment PercentageAlignment
        {
            get
            {
                return PPercentageAlignment;
            }
            set
            {
                PPercentageAlignment = value;

                if (DataGridView != null)
                {
                    DataGridView.InvalidateColumn(Index);
                }
            }
        }

        #endregion

        #region Constructors

        /// <summary>
        /// Initializes a new instance of RichDataGridViewProgressColumn class.
        /// </summary>
        public RichDataGridViewProgressColumn() :
            base(new RichDataGridViewProgressCell())
        {
            // The track differs from the bar's default gradient, so the filled share shows.
            PProgressBackgroundStyle.PaintType = PaintTypes.Solid;
        }

        #endregion

        #region DataGridViewColumn Overrides

        /// <summary>
        /// Creates a clone of the current instance.
        /// </summary>
        /// <returns>Clone object.</returns>
        public override object Clone()
        {
            // The styles are cloned so that the copied column can be restyled without changing
            // this one. The plain values are copied directly.
            RichDataGridViewProgressColumn MyColumn = (base.Clone() as RichDataGridViewProgressColumn);

            MyColumn.ControlFirstCreation = PControlFirstCreation;
            MyColumn.ProgressBackgroundStyle = (PaintStyle)ProgressBackgroundStyle.Clone();
            MyColumn.ProgressBorderStyle = (BorderStyle)PProgressBorderStyle.Clone();
            MyColumn.ProgressForegroundStyle = (PaintStyle)PProgressForegroundStyle.Clone();
            MyColumn.ProgressMaximum = PProgressMaximum;
            MyColumn.ProgressMinimum = PProgressMinimum;
            MyColumn.ProgressTextVisible = PProgressTextVisible;
            MyColumn.PercentageAlignment = PPercentageAlignment;

            return MyColumn;
        }

        /// <summary>
        /// Template cell to clone for every cell on this column. Template must be RichDataGridViewProgressCell.
        /// </summary>
        public override DataGridViewCell CellTemplate
        {
            get
            {
                return base.CellTemplate;
            }
            set
            {
                // IsAssignableFrom is checked from the template type toward
                // RichDataGridViewProgressCell. This accepts RichDataGridViewProgressCell and its
                // base types, and rejects any subclass of it.
                if (value != null && 
                    !value.GetType().IsAssignableFrom(typeof(RichDataGridViewProgressCell)))
                {
                    throw new InvalidCastException("Must be a RichDataGridViewProgressCell.");
                }

                // A null template is passed on to the base class without a type check.
                base.CellTemplate = value;
            }
        }

        #endregion
    }
}
