/*
 * Extends the standard DataGridView so that a VisualStyle setting (Standard, Office2003,
 * Office2007 or Custom) chooses who paints the background, the header cells, the selected cells
 * and the outer border; Standard hands each of these back to the base grid. The painting reads
 * shared state: the style objects, the colour schemes and the border colour held in protected
 * fields. Style settings round-trip through XML by way of Common.XmlSerializer. Loading finds a
 * Class element named after the runtime type and applies it between BeginInit and EndInit. At
 * design time, once the control has a parent, designer verbs are added that apply built-in,
 * edited, loaded or saved styles inside designer transactions.
 */
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using System.Xml;
using System.IO;

namespace Draterio.Windows.Forms.v1.EntryLib
{
    [LicenseProvider(typeof(Common.KWF1LicenseProvider))]
    public class ELDataGridView : DataGridView,
        Common.IRefreshable,
        Common.IStyleManager,
        Common.IXMLSerializable
    {
        #region Constructor 
        /// <summary>
        /// Checks the licence, turns on owner drawing with double buffering, links each style
        /// object to this grid and sets the starting colours.
        /// </summary>
        public ELDataGridView()
            : base()
        {
            // GetCallingAssembly is the code that called this constructor, so the licence check
            // runs only when another assembly creates the grid; instances built inside this
            // library skip it.
            if (System.Reflection.Assembly.GetCallingAssembly() !=
                typeof(ELDataGridView).Assembly)
            {
                Common.KWF1LicenseProvider.CheckLicense(typeof(ELDataGridView), this);
            }

            // ResizeRedraw repaints the whole control on every resize, so the border that OnPaint
            // draws at Width-1 and Height-1 is redrawn at the new edge and no stale line is left
            // at the old one.
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.UserPaint, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);

            // Each style object gets this grid as its Parent; the property setters for these
            // styles do the same for any replacement object.
            PBackgroundStyle.Parent = this;
            PBackgroundImageStyle.Parent = this;
            PSelectionStyle.Parent = this;
            PHeaderStyle.Parent = this;

            // A solid window-coloured fill is the starting background that PaintBackground paints
            // in every non-Standard style.
            PBackgroundStyle.PaintType = Common.PaintTypes.SolidColor;
            PBackgroundStyle.SolidColor = SystemColors.Window;

            GridColor = Color.LightGray;

            // Selected-cell text is drawn in the normal text colour instead of the grid's default
            // selection text colour, over the custom selection backgrounds painted in
            // OnCellPainting.
            DefaultCellStyle.SelectionForeColor = SystemColors.ControlText;
        }
        #endregion

        #region Private Variables 
        /// <summary>
        /// Set once the designer verbs have been added, so that later parent changes at design time
        /// do not add them again.
        /// </summary>
        bool DesignerInitialized = false;
        /// <summary>
        /// The manager this grid is currently registered with; it changes only through the
        /// StyleManager setter, which keeps the registration in step.
        /// </summary>
        Common.KStyleManager PStyleManager = null;

        protected Common.PaintStyle PBackgroundStyle = new Common.PaintStyle();
        protected Common.BackgroundImageStyle PBackgroundImageStyle = new Common.BackgroundImageStyle();
        protected Common.PaintStyle PSelectionStyle = new Common.PaintStyle();
        protected Common.Office2003Schemes POffice2003Scheme = Common.Office2003Schemes.Silver;
        protected Common.Office2007Schemes POffice2007Scheme = Common.Office2007Schemes.ModernBlue;
        /// <summary>
        /// Standard sends background and cell painting back to the base grid and skips the custom
        /// border; any other value turns on the custom paths in OnPaint, PaintBackground and
        /// OnCellPainting.
        /// </summary>
        protected DataGridViewVisualStyles PVisualStyle = DataGridViewVisualStyles.Office2007;
        protected Color PBorderColor = SystemColors.ControlDark;

        /// <summary>
        /// Header look used only by the Custom visual style: a base background, a border colour and
        /// per-state overrides.
        /// </summary>
        protected ELDataGridViewHeaderStyle PHeaderStyle = new ELDataGridViewHeaderStyle();
        #endregion

        #region Interface Properties 

        #region Common.IRefreshable Interface

        /// <summary>
        /// Invalidates the control and its children, which queues a repaint instead of painting at
        /// once; the style setters and scroll messages use it.
        /// </summary>
        public virtual void DoRefresh()
        {
            Invalidate(true);
        }

        /// <summary>
        /// Invalidates only the given rectangle, including children, so a caller can repaint one
        /// area without redrawing the whole grid.
        /// </summary>
        public void DoRefresh(Rectangle RefreshRactangle)
        {
            Invalidate(RefreshRactangle, true);
        }

        #endregion

        #region Common.IStyleManager

        [
        Category("Style Manager"),
        Description("Indicates the KStyleManager who manages the style of this control/component."),
        DefaultValue(null)
        ]
        public Common.KStyleManager StyleManager
        {
            get
            {
                return PStyleManager;
            }

            // Leaves the old manager before joining the new one, so the grid is never included by
            // two managers. Assigning null only leaves. Assigning the current manager excludes the
            // grid and then includes it again.
            set
            {
                if (PStyleManager != null)
                    PStyleManager.ExcludeClass(this);

                PStyleManager = value;

                if (PStyleManager != null)
                    PStyleManager.IncludeClass(this);
            }
        }

        /// <summary>
        /// Parses the file with no XmlResolver, so external resources the document refers to are
        /// not fetched. It then applies the matching Class element. Any exception, such as a
        /// missing file, bad XML or a failed property set, is caught and discarded, so the grid
        /// keeps whatever was applied before the failure.
        /// </summary>
        public void LoadStyle(string fileName)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(fileName);
                DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Same as the file overload, but reads from a caller-supplied XmlReader; errors are
        /// swallowed in the same way.
        /// </summary>
        public void LoadStyle(XmlReader xmlReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.Load(xmlReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reads the style XML from a TextReader with no resolver and applies it; failures are
        /// discarded.
        /// </summary>
        public void LoadStyle(TextReader textReader)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(textReader);
                DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Reads the style XML from a stream with no resolver and applies it; failures are
        /// discarded.
        /// </summary>
        public void LoadStyle(Stream stream)
        {
            try
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(stream);
                DeSerializeClass(MyXmlDocument);
            }
            catch
            {
            }
        }

        /// <summary>
        /// Serializes the grid into a new document and writes it to the file; unlike LoadStyle,
        /// exceptions from saving reach the caller.
        /// </summary>
        public void SaveStyle(string fileName)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(fileName);
        }

        /// <summary>
        /// Same serialization as the file overload, written to the caller's XmlWriter.
        /// </summary>
        public void SaveStyle(XmlWriter xmlWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(xmlWriter);
        }

        /// <summary>
        /// Same serialization, written to a TextWriter.
        /// </summary>
        public void SaveStyle(TextWriter textWriter)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(textWriter);
        }

        /// <summary>
        /// Same serialization, written to a stream.
        /// </summary>
        public void SaveStyle(Stream stream)
        {
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
            MyXmlDocument.Save(stream);
        }
        #endregion

        #region Common.IXmlSerializable

        /// <summary>
        /// Looks for a Class element whose Type attribute equals the runtime type's full name,
        /// first under a KWFControlStyle root and then under a Style root. Only the first match is
        /// applied, and no match leaves the grid unchanged. The name comes from GetType(), so a
        /// Class element written for ELDataGridView itself does not match an instance of a
        /// subclass. EndInit sits in finally so the grid leaves initialization mode even if
        /// deserialization throws.
        /// </summary>
        internal void DeSerializeClass(XmlDocument MyXmlDocument)
        {
            XmlNodeList NodeSet;

            NodeSet = MyXmlDocument.SelectNodes("/KWFControlStyle/Class[@Type='" +
                this.GetType().FullName + "']");

            if (NodeSet.Count == 0)
                NodeSet = MyXmlDocument.SelectNodes("/Style/Class[@Type='" +
                    this.GetType().FullName + "']");

            if (NodeSet.Count > 0)
            {
                ((ISupportInitialize)this).BeginInit();
                try
                {
                    Common.XmlSerializer.DeSerializeObjectFromXML(this, (XmlElement)NodeSet[0]);
                }
                finally
                {
                    ((ISupportInitialize)this).EndInit();
                }
            }
        }
        #endregion

        [
        Category("Style"),
        Description("Indicates the BackgroundStyle of the control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Common.PaintStyle BackgroundStyle
        {
            get
            {
                return PBackgroundStyle;
            }

            // The value must not be null, since its Parent is set straight away; Refresh then
            // repaints at once rather than queueing.
            set
            {
                PBackgroundStyle = value;
                PBackgroundStyle.Parent = this;
                this.Refresh();
            }
        }

        /// <summary>
        /// The designer writes this property only when the style differs from its defaults, as
        /// reported by IsDefault.
        /// </summary>
        public bool ShouldSerializeBackgroundStyle()
        {
            return !PBackgroundStyle.IsDefault;
        }

        [
        Category("Style"),
        Description("Indicates the BackgroundImageStyle of the control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Common.BackgroundImageStyle BackgroundImageStyle
        {
            get
            {
                return PBackgroundImageStyle;
            }

            // Links the new image style to this grid and repaints at once; the value must not be
            // null.
            set
            {
                PBackgroundImageStyle = value;
                PBackgroundImageStyle.Parent = this;
                this.Refresh();
            }
        }

        public bool ShouldSerializeBackgroundImageStyle()
        {
            return !PBackgroundImageStyle.IsDefault;
        }

        [
        Category("Style"),
        Description("Indicates the SelectionStyle of the control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public Common.PaintStyle SelectionStyle
        {
            get
            {
                return PSelectionStyle;
            }

            // Replaces the style used for selected cells and headers in non-Custom paths, links it
            // to this grid and repaints.
            set
            {
                PSelectionStyle = value;
                PSelectionStyle.Parent = this;
                this.Refresh();
            }
        }

        public bool ShouldSerializeSelectionStyle()
        {
            return !PSelectionStyle.IsDefault;
        }

        [
        Category("Style"),
        Description("Indicates the Visual Style of the control."),
        DefaultValue(DataGridViewVisualStyles.Office2007)
        ]
        public DataGridViewVisualStyles VisualStyle
        {
            get
            {
                return PVisualStyle;
            }

            // A queued repaint is enough here because every painting path reads PVisualStyle again
            // when it runs.
            set
            {
                PVisualStyle = value;
                DoRefresh();
            }
        }

        [
    Category("Style"),
        Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003."),
        DefaultValue(Common.Office2003Schemes.Silver)
        ]
        public Common.Office2003Schemes Office2003Scheme
        {
            get
            {
                return POffice2003Scheme;
            }

            // The scheme is read only in the Office2003 branches of OnCellPainting, so changing it
            // has no visible effect under any other VisualStyle.
            set
            {
                POffice2003Scheme = value;
                DoRefresh();
            }
        }

        [
        Category("Style"),
        Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007."),
        DefaultValue(Common.Office2007Schemes.ModernBlue)
        ]
        public Common.Office2007Schemes Office2007Scheme
        {
            get
            {
                return POffice2007Scheme;
            }

            // The scheme is read only in the Office2007 branches, for border colours, header
            // backgrounds and selection fills.
            set
            {
                POffice2007Scheme = value;
                DoRefresh();
            }
        }

        [
        Category("Style"),
        Description("Indicates the Color of the Border to be drawn.")
        ]
        public Color BorderColor
        {
            get
            {
                return PBorderColor;
            }

            // OnPaint starts its pen with this colour but replaces it in Office2007 and
            // Office2003, so it shows only in other non-Standard styles whose BorderStyle is
            // FixedSingle.
            set
            {
                PBorderColor = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// This ShouldSerialize/Reset pair takes the place of a DefaultValue attribute, which
        /// cannot hold SystemColors.ControlDark because attribute arguments must be constants.
        /// </summary>
        public bool ShouldSerializeBorderColor()
        {
            return !PBorderColor.Equals(SystemColors.ControlDark);
        }

        public void ResetBorderColor()
        {
            BorderColor = SystemColors.ControlDark;
        }

        [
        Category("Style"),
        Description("Indicates the HeaderStyle of the control."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        public ELDataGridViewHeaderStyle HeaderStyle
        {
            get
            {
                return PHeaderStyle;
            }

            // Links the new header style to this grid and repaints; the value must not be null.
            set
            {
                PHeaderStyle = value;
                PHeaderStyle.Parent = this;
                this.Refresh();
            }
        }

        public bool ShouldSerializeHeaderStyle()
        {
            return !PHeaderStyle.IsDefault;
        }

        #endregion

        #region Overridden Methods
        /// <summary>
        /// RowIndex -1 is the column header row and ColumnIndex -1 is the row header column, so a
        /// press on any header, including the top-left corner, turns double buffering off until the
        /// next cell mouse-up.
        /// </summary>
        protected override void OnCellMouseDown(DataGridViewCellMouseEventArgs e)
        {
            if ((e.RowIndex == -1) || (e.ColumnIndex == -1))
                DoubleBuffered = false;

            base.OnCellMouseDown(e);
        }

        /// <summary>
        /// Restores double buffering on every cell mouse-up, so it is back on after the header
        /// press that turned it off.
        /// </summary>
        protected override void OnCellMouseUp(DataGridViewCellMouseEventArgs e)
        {
            if (!DoubleBuffered)
                DoubleBuffered = true;
            base.OnCellMouseUp(e);
        }

        /// <summary>
        /// The base grid paints first, so the border drawn afterwards lies on top of the cells at
        /// the control's edge.
        /// </summary>
        protected override void OnPaint(PaintEventArgs e)
        {
            base.OnPaint(e);

            // The flat border is replaced only in non-Standard styles with FixedSingle borders;
            // other BorderStyle values keep the grid's own border.
            if ((PVisualStyle != DataGridViewVisualStyles.Standard) && (BorderStyle == BorderStyle.FixedSingle))
            {
                // The pen starts with BorderColor and is recoloured for Office2007, which uses the
                // scheme's normal border colour, or for Office2003, which uses the menu border
                // colour.
                Pen p = new Pen(PBorderColor);

                if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                {
                    Common.BorderStyle bStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
                    p.Color = bStyle.GetOffice2007BorderColor(POffice2007Scheme, Common.ControlStates.Normal);
                    bStyle.Dispose();
                }
                else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                {
                    p.Color = Common.Office2003Colors.MenuBorder;
                }

                // Width-1 and Height-1 keep the right and bottom lines inside the control: for a
                // grid 200 pixels wide, the right edge is drawn at x=199, its last visible column.
                e.Graphics.DrawRectangle(p,
                    new System.Drawing.Rectangle(Point.Empty,
                    new System.Drawing.Size(Width - 1, Height - 1)));

                p.Dispose();
            }
        }

        /// <summary>
        /// In non-Standard styles the solid or gradient fill is painted first and the background
        /// image over it, both across gridBounds; the base grid's BackgroundColor is then not
        /// painted.
        /// </summary>
        protected override void PaintBackground(Graphics graphics, Rectangle clipBounds, Rectangle gridBounds)
        {
            if (PVisualStyle != DataGridViewVisualStyles.Standard)
            {
                PBackgroundStyle.Paint(graphics, gridBounds);
                PBackgroundImageStyle.Paint(graphics, gridBounds, RightToLeft, clipBounds);
            }
            else
            {
                base.PaintBackground(graphics, clipBounds, gridBounds);
            }
        }

        /// <summary>
        /// Headers, selected cells and other cells each take their own path in non-Standard styles.
        /// Every such path ends with the cell marked handled, so the grid does not paint it again.
        /// </summary>
        protected override void OnCellPainting(DataGridViewCellPaintingEventArgs e)
        {
            if (PVisualStyle != DataGridViewVisualStyles.Standard)
            {
                // This branch takes row header cells when they are shown, and every cell of the
                // column header row, including the top-left corner.
                if (((e.ColumnIndex == -1) && RowHeadersVisible) || (e.RowIndex == -1))
                {
                    // The state comes from the live pointer rather than from the event. With the
                    // pointer over the cell it is Pressed while the left button is down, otherwise
                    // Hover. Away from the pointer it is Selected if the header's state has the
                    // Selected flag, otherwise Normal.
                    Common.ControlStates state = Common.ControlStates.Normal;
                    Point p = this.PointToClient(Control.MousePosition);
                    Rectangle r = e.CellBounds;

                    if (r.Contains(p))
                    {
                        if (Control.MouseButtons == MouseButtons.Left)
                            state = Common.ControlStates.Pressed;
                        else
                            state = Common.ControlStates.Hover;
                    }
                    else
                    {
                        if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                        {
                            state = Common.ControlStates.Selected;
                        }
                    }

                    Common.PaintStyle pStyle = null;
                    Color bColor = Color.Empty;

                    // The header background is cloned so that the state overrides change only a
                    // temporary copy and never the stored HeaderStyle; the copy is disposed at the
                    // end of painting.
                    if (PVisualStyle == DataGridViewVisualStyles.Custom)
                    {
                        pStyle = (Common.PaintStyle)PHeaderStyle.BackgroundStyle.Clone();
                        bColor = PHeaderStyle.BorderColor;

                        // Each state style updates the copied background, and its BorderColor
                        // replaces the header border colour only when it is not Color.Empty.
                        switch (state)
                        {
                            case Common.ControlStates.Disabled:
                                {
                                    PHeaderStyle.StateStyles.DisabledStyle.UpdatePaintStyle(pStyle);

                                    if (PHeaderStyle.StateStyles.DisabledStyle.BorderColor != Color.Empty)
                                        bColor = PHeaderStyle.StateStyles.DisabledStyle.BorderColor;
                                }
                                break;
                            case Common.ControlStates.Selected:
                                {
                                    PHeaderStyle.StateStyles.SelectedStyle.UpdatePaintStyle(pStyle);

                                    if (PHeaderStyle.StateStyles.SelectedStyle.BorderColor != Color.Empty)
                                        bColor = PHeaderStyle.StateStyles.SelectedStyle.BorderColor;
                                }
                                break;
                            case Common.ControlStates.Hover:
                                {
                                    PHeaderStyle.StateStyles.HoverStyle.UpdatePaintStyle(pStyle);

                                    if (PHeaderStyle.StateStyles.HoverStyle.BorderColor != Color.Empty)
                                        bColor = PHeaderStyle.StateStyles.HoverStyle.BorderColor;
                                }
                                break;
                            case Common.ControlStates.Pressed:
                                {

                                    PHeaderStyle.StateStyles.PressedStyle.UpdatePaintStyle(pStyle);
                                    if (PHeaderStyle.StateStyles.PressedStyle.BorderColor != Color.Empty)
                                        bColor = PHeaderStyle.StateStyles.PressedStyle.BorderColor;
                                }
                                break;
                        }
                    }

                    // Office styles paint headers with the selection style's scheme painters,
                    // using the computed state; Custom paints the adjusted copy.
                    if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                    {
                        PSelectionStyle.PaintOffice2007Background(e.Graphics, e.CellBounds, POffice2007Scheme, v1.Common.Office2007BackgroundItem.Selected, state);
                    }
                    else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                    {
                        PSelectionStyle.PaintOffice2003(e.Graphics, e.CellBounds, POffice2003Scheme, state);
                    }
                    else
                    {
                        // pStyle is set only in Custom style; Standard never gets here because the
                        // outer check excludes it, so this branch never sees a null pStyle.
                        pStyle.Paint(e.Graphics, e.CellBounds);
                    }

                    // Only content and focus are painted over the custom background; the
                    // Background and Border parts are left out so the base grid does not cover the
                    // fill or draw its own header edges.
                    e.Paint(e.ClipBounds, DataGridViewPaintParts.ContentBackground | DataGridViewPaintParts.ContentForeground | DataGridViewPaintParts.Focus);

                    Rectangle rx = e.CellBounds;
                    // The rectangle is one pixel narrower and shorter so that its Right and Bottom
                    // fall inside the cell: a cell at X=0 that is 100 pixels wide has rr.Right at
                    // 99.
                    Rectangle rr = new Rectangle(rx.X, e.CellBounds.Y, e.CellBounds.Width - 1, e.CellBounds.Height - 1);
                    Pen BorderPen = null;

                    if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                    {
                        Common.BorderStyle bStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
                        BorderPen = new Pen(bStyle.GetOffice2007BorderColor(POffice2007Scheme, state));
                        bStyle.Dispose();
                    }
                    else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                    {
                        BorderPen = new Pen(Common.Office2003Colors.MenuBorder);
                    }
                    else
                    {
                        BorderPen = new Pen(bColor);
                    }

                    // Only the bottom and right edges are drawn; the neighbouring headers' right
                    // and bottom lines make the separators, so adjacent headers do not get doubled
                    // lines.
                    e.Graphics.DrawLine(BorderPen, rr.X, rr.Bottom, rr.Right, rr.Bottom);
                    e.Graphics.DrawLine(BorderPen, rr.Right, rr.Bottom, rr.Right, rr.Top);

                    BorderPen.Dispose();
                    if (pStyle != null)
                        pStyle.Dispose();

                    // Marks the header as painted so the base grid does not paint over it.
                    e.Handled = true;
                }
                else if ((e.State & DataGridViewElementStates.Selected) == DataGridViewElementStates.Selected)
                {
                    // In Office2007 the Modern schemes fill selected cells with the scheme's
                    // normal border colour at alpha 128 of 255, about half transparent; other
                    // schemes use the selection background painter in its Hover state.
                    if (PVisualStyle == DataGridViewVisualStyles.Office2007)
                    {
                        if ((POffice2007Scheme == Common.Office2007Schemes.ModernBlack) ||
                            (POffice2007Scheme == Common.Office2007Schemes.ModernBlue) ||
                            (POffice2007Scheme == Common.Office2007Schemes.ModernSilver))
                        {
                            Common.BorderStyle bStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
                            SolidBrush b = new SolidBrush(Color.FromArgb(128, bStyle.GetOffice2007BorderColor(POffice2007Scheme,
                                Common.ControlStates.Normal)));

                            e.Graphics.FillRectangle(b, e.CellBounds);

                            b.Dispose();
                            bStyle.Dispose();
                        }
                        else
                        {
                            PSelectionStyle.PaintOffice2007Background(e.Graphics, e.CellBounds, POffice2007Scheme,
                                Common.Office2007BackgroundItem.Selected, Common.ControlStates.Hover);
                        }
                    }
                    else if (PVisualStyle == DataGridViewVisualStyles.Office2003)
                    {
                        PSelectionStyle.PaintOffice2003(e.Graphics, e.CellBounds,
                            POffice2003Scheme, Common.ControlStates.Hover);
                    }
                    else
                        PSelectionStyle.Paint(e.Graphics, e.CellBounds);

                    // Raises the CellPainting event after the selection fill, so handlers can
                    // paint the cell themselves.
                    base.OnCellPainting(e);

                    // If no handler took over, the cell draws focus, border and content on top.
                    // Background and SelectionBackground are left out so the custom fill stays
                    // visible.
                    if (!e.Handled)
                        e.Paint(e.ClipBounds, DataGridViewPaintParts.Focus | DataGridViewPaintParts.Border |
                            DataGridViewPaintParts.ContentBackground | DataGridViewPaintParts.ContentForeground);
                }
                else
                {
                    // Cells that are neither headers nor selected get the event first and then
                    // full default painting, unless a handler handled them.
                    base.OnCellPainting(e);

                    if (!e.Handled)
                        e.Paint(e.ClipBounds, DataGridViewPaintParts.All);
                }

                // Set on every non-Standard path so the grid never repaints the cell with its
                // default look after this method returns.
                e.Handled = true;
                return;
            }

            // The Standard visual style keeps the base grid's cell painting unchanged.
            base.OnCellPainting(e);
        }

        /// <summary>
        /// Horizontal scroll, vertical scroll and mouse-wheel messages invalidate the whole grid
        /// before the base grid handles them. Because invalidation only queues a repaint, the
        /// redraw happens after base.WndProc has applied the scroll, so the background and headers
        /// are painted at the new position.
        /// </summary>
        protected override void WndProc(ref Message m)
        {
            switch (m.Msg)
            {
                case 0x114: // WM_HSCROLL
                case 0x115: // WM_VSCROLL
                case 0x20a: // WM_MOUSEWHEEL
                    DoRefresh();
                    break;
            }

            base.WndProc(ref m);
        }

        protected override void OnParentChanged(EventArgs e)
        {
            base.OnParentChanged(e);

            // The verbs need a designer host. DesignerInitialized is set only once a host is
            // found, so a parent change before the host exists lets a later change try again.
            if (DesignMode && (!DesignerInitialized))
            {
                IDesignerHost designer = (IDesignerHost)GetService(typeof(IDesignerHost));

                if (designer != null)
                {
                    // The designer returned for this grid is assumed to be a ComponentDesigner,
                    // whose Verbs list receives the four style commands.
                    ComponentDesigner c = (ComponentDesigner)designer.GetDesigner(this);

                    c.Verbs.Add(new DesignerVerb("Predefined Styles",
                        new EventHandler(PredefinedControlStyle)));

                    c.Verbs.Add(new DesignerVerb("Edit Style",
                        new EventHandler(EditControlStyle)));

                    c.Verbs.Add(new DesignerVerb("Load Style",
                        new EventHandler(LoadControlStyle)));

                    c.Verbs.Add(new DesignerVerb("Save Style",
                        new EventHandler(SaveControlStyle)));

                    DesignerInitialized = true;
                }
            }
        }

        /// <summary>
        /// Maps the picker's selected index 0 to 11 to a built-in XML style from the resources; any
        /// other index, such as -1 with nothing chosen, applies nothing. The dialog is disposed
        /// whatever the result.
        /// </summary>
        private void PredefinedControlStyle(object sender, EventArgs e)
        {
            Common.Design.FrmPredefinedStylePicker frm = new Common.Design.FrmPredefinedStylePicker();

            if (frm.ShowDialog() == DialogResult.OK)
            {
                switch (frm.CboPredefinedStyles.SelectedIndex)
                {
                    case 0:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ModernBlue);
                        break;
                    case 1:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ClassicBlue);
                        break;
                    case 2:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ModernSilver);
                        break;
                    case 3:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ClassicSilver);
                        break;
                    case 4:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ModernBlack);
                        break;
                    case 5:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2007ClassicBlack);
                        break;
                    case 6:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_Office2003);
                        break;
                    case 7:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_CoolBlue);
                        break;
                    case 8:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_SoftXP);
                        break;
                    case 9:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_BurningRed);
                        break;
                    case 10:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_IceBlue);
                        break;
                    case 11:
                        ApplyItemStyle(Draterio.Windows.Forms.v1.EntryLib.Properties.Resources.ELDataGridView_LiveGreen);
                        break;
                }
            }

            frm.Dispose();
        }

        /// <summary>
        /// Needs a designer host, so it runs only from the designer verbs. Unlike DeSerializeClass,
        /// the whole document is passed to the serializer, between BeginInit and EndInit. The
        /// committed "Apply Style" transaction lets the designer treat the change as one unit.
        /// </summary>
        private void ApplyItemStyle(string styleXml)
        {
            IDesignerHost designer = (IDesignerHost)GetService(typeof(IDesignerHost));
            DesignerTransaction transaction = designer.CreateTransaction("Apply Style");

            PropertyDescriptor pEnabled = TypeDescriptor.GetProperties(this)["Enabled"];

            XmlDocument MyXmlDocument = new XmlDocument();
            MyXmlDocument.LoadXml(styleXml);

            ((ISupportInitialize)this).BeginInit();
            Common.XmlSerializer.DeSerializeObjectFromXML(this, MyXmlDocument);
            ((ISupportInitialize)this).EndInit();

            transaction.Commit();
        }

        /// <summary>
        /// Serializes the current style before the dialog opens. Cancel deserializes that snapshot
        /// back, restoring the grid as it was. Any other result commits an "Apply Style"
        /// transaction with no changes inside it.
        /// </summary>
        private void EditControlStyle(object sender, EventArgs e)
        {
            Common.Design.FrmControlStyle frm = new Common.Design.FrmControlStyle();
            frm.InitializeClass(this);

            frm.Text = this.GetType().Name + " Style";
            XmlDocument MyXmlDocument = new XmlDocument();
            Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);

            if (frm.ShowDialog() == DialogResult.Cancel)
            {
                ((ISupportInitialize)this).BeginInit();
                Common.XmlSerializer.DeSerializeObjectFromXML(this, MyXmlDocument);
                ((ISupportInitialize)this).EndInit();
            }
            else
            {
                IDesignerHost designer = (IDesignerHost)GetService(typeof(IDesignerHost));
                DesignerTransaction transaction = designer.CreateTransaction("Apply Style");

                PropertyDescriptor pEnabled = TypeDescriptor.GetProperties(this)["Enabled"];
                transaction.Commit();
            }

            frm.Dispose();
        }

        /// <summary>
        /// Loads a .kws file with no XmlResolver and applies the whole document inside an "Apply
        /// Style" transaction. Unlike LoadStyle, exceptions from reading or applying the file are
        /// not caught here.
        /// </summary>
        private void LoadControlStyle(object sender, EventArgs e)
        {
            OpenFileDialog ofd = new OpenFileDialog();
            ofd.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            ofd.Title = "Open Draterio Windows Forms Style File...";

            if (ofd.ShowDialog() == DialogResult.OK)
            {
                IDesignerHost designer = (IDesignerHost)GetService(typeof(IDesignerHost));
                DesignerTransaction transaction = designer.CreateTransaction("Apply Style");

                PropertyDescriptor pEnabled = TypeDescriptor.GetProperties(this)["Enabled"];

                XmlDocument MyXmlDocument = new XmlDocument();
                MyXmlDocument.XmlResolver = null;
                MyXmlDocument.Load(ofd.FileName);

                ((ISupportInitialize)this).BeginInit();
                Common.XmlSerializer.DeSerializeObjectFromXML(this, MyXmlDocument);
                ((ISupportInitialize)this).EndInit();

                transaction.Commit();
            }

            ofd.Dispose();
        }

        /// <summary>
        /// Writes the same serialized form as SaveStyle to the .kws file the user picks; nothing is
        /// written if the dialog is cancelled.
        /// </summary>
        private void SaveControlStyle(object sender, EventArgs e)
        {
            SaveFileDialog sfd = new SaveFileDialog();
            sfd.Filter = "Draterio Windows Forms Style File(*.kws)|*.kws";
            sfd.Title = "Save Draterio Windows Forms Style To File...";

            if (sfd.ShowDialog() == DialogResult.OK)
            {
                XmlDocument MyXmlDocument = new XmlDocument();
                Common.XmlSerializer.SerializeObjectToXml(this, MyXmlDocument, true);
                MyXmlDocument.Save(sfd.FileName);
            }

            sfd.Dispose();
        }
        #endregion
    }
}
