/*
 * Lays out child panels as a header, the selected panel's content area, a draggable splitter,
 * stacked panel buttons and a footer strip, all drawn by a renderer. Layout is recomputed in
 * OnPaint from fixed pixel sizes, and the rectangles stored there are what the mouse handlers
 * hit-test. Dragging the splitter changes PanelsVisible, which decides which panels are stacked
 * and which move to the footer. When collapsed, the bar is 36 pixels wide, and a click on the
 * selected panel's area moves that panel's first child control into a pop-up beside the bar until
 * HideForm returns it.
 */
#region References
using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using SYSALIN.Controls.Grid;
using SYSALIN.Controls.NavigationBar.Design;
#endregion

namespace SYSALIN.Controls.NavigationBar
{
    [ToolboxBitmap(typeof(ExNavigationBar), "SYSALIN.Controls.NavigationBar.ExNavigationBar.bmp")]
    [Designer(typeof(ExNavigationBarDesigner))]
    public class ExNavigationBar : ContainerControl
    {
        #region Consts

        /// <summary>
        /// Sizes in pixels: each stacked panel button and the footer strip take 32, the header 24
        /// and the splitter 6. A footer icon is 24 wide, and the collapsed bar is 36 wide.
        /// </summary>
        private const int PANEL_HEIGHT = 32;
        private const int FOOTER_HEIGHT = 32;
        public const int HEADER_HEIGHT = 24;
        private const int SPLITTER_HEIGHT = 6;
        private const int FOOTER_PANEL_WIDTH = 24;
        private const int NON_EXPANDED_WIDTH = 36;
        private const int EXPANSIONRECT_SIZE = 18;

        #endregion //Consts

        #region Members

        private ExNavigationPanel _selectedPanel;
        private ExNavigationPanel _hoveredPanel;
        /// <summary>
        /// _splitterRect and _footerRect are recomputed during paint and read by the mouse
        /// handlers, so hit tests use the layout of the last paint.
        /// </summary>
        private Rectangle _splitterRect;
        private Rectangle _footerRect;
        private bool _splitterDown;
        private bool _mouseDown;
        /// <summary>
        /// Number of panels shown as stacked buttons; panels at or past this index go to the
        /// footer.
        /// </summary>
        private int _panelsVisible;
        private NavigationBarRendererBase _renderer;

        /// <summary>
        /// Last pointer position seen by OnMouseMove, reset on leave. Collapsed-mode hover and the
        /// click that opens the pop-up use it instead of the event's own location.
        /// </summary>
        private Point currentMousePos;
        /// <summary>
        /// Pop-up created once, hidden, and given a back reference to this bar; ShowForm and
        /// HideForm move a control in and out of it.
        /// </summary>
        private NavigationBarForm formCollapsedArea;

        #endregion
        #region Constructors

        public ExNavigationBar()
        {
            InitializeComponent();
            formCollapsedArea = new NavigationBarForm();
            formCollapsedArea.Visible = false;
            formCollapsedArea.NavigationBar = this;
            _expansionRect = new Rectangle();
            _headerRect = new Rectangle();
            SetStyle(ControlStyles.ResizeRedraw, true);
            SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
            SetStyle(ControlStyles.AllPaintingInWmPaint, true);
            LicenseCheck.Check();
        }  
        #endregion
        #region Passthru Properties
        /// <summary>
        /// Every child control is later cast to ExNavigationPanel, both in layout and in hit tests.
        /// </summary>
        protected override ControlCollection CreateControlsInstance()
        {
            return new ExNavigationPanelControlCollection(this);
        }

        protected override void OnPaint(PaintEventArgs pe)
        {
            Graphics g = pe.Graphics;
            g.Clear(BackColor);
            ComputeBounds();
            DrawBorder(g);
            DrawHeader(g);
            // The splitter rectangle is only recomputed while expanded, so in collapsed mode it
            // keeps its last expanded position.
            if(Expanded)
            {
                DrawSplitter(g);
            }
            DrawFooter(g);
            DrawAllPanels(g);
            DrawSelectedPanel(g);
        }

        private void ComputeBounds()
        {
            if (_showExpandsionIndicator)
            {
                // The indicator sits 3 pixels in from the top-right corner. For example, a
                // 200-pixel-wide bar gets an 18x18 square at X 179, Y 3.
                _expansionRect.X = this.Width - EXPANSIONRECT_SIZE - 3;
                _expansionRect.Y = 3;
                _expansionRect.Width = EXPANSIONRECT_SIZE;
                _expansionRect.Height = EXPANSIONRECT_SIZE;
            }
            else
            {
                // An empty rectangle contains no point, so indicator hover can never trigger while
                // the indicator is hidden.
                _expansionRect = Rectangle.Empty;
            }
            _headerRect.X = 1;
            _headerRect.Y = 1;
            _headerRect.Width = this.Width - 1;
            _headerRect.Height = HEADER_HEIGHT;
        }

        private void DrawHeader(Graphics g)
        {
            // With no selected panel, neither the header text nor the expansion indicator is
            // drawn.
            if (SelectedPanel == null)
            {
                return;
            }
            Renderer.DrawHeader(g, _headerRect, SelectedPanel.Text, Expanded);
            if (_showExpandsionIndicator)
            {
                Renderer.DrawExpansionIndicator(g, _headerRect, Expanded, _expansionRect, _expansionIndicatorHover);
            }
        }

        private void DrawSplitter(Graphics g)
        {
            // Stacked buttons fill PanelsVisible * 32 pixels above the footer, and the splitter
            // sits right above them. With Height 400 and 3 visible panels it spans Y 267 to 273.
            int footerHeight = PanelsVisible * PANEL_HEIGHT;
            int splitterY = (Height - FOOTER_HEIGHT - SPLITTER_HEIGHT - footerHeight) + 1;
            _splitterRect = new Rectangle(1, splitterY, Width - 2, SPLITTER_HEIGHT);
            Renderer.DrawSplitter(g, _splitterRect, Expanded);
        }

        private void DrawFooter(Graphics g)
        {
            // The footer takes the last 32 pixels, inset one pixel inside the border on each side.
            int footerY = Height - FOOTER_HEIGHT + 1;
            _footerRect = new Rectangle(1, footerY, Width - 2, FOOTER_HEIGHT - 2);

            Renderer.DrawFooter(g, _footerRect);
        }

        protected override void OnMouseDown(MouseEventArgs e)
        {
            _mouseDown = true;
            if (Expanded)
            {
                // Only a press that starts on the splitter begins a drag; OnMouseMove then changes
                // PanelsVisible while the button is held.
                _splitterDown = _splitterRect.Contains(e.Location);
            }
            else
            {
                if (SelectedPanel != null)
                {
                    // In collapsed mode, a press on the selected panel's area opens the pop-up
                    // with that panel's content.
                    if (SelectedPanel.Bounds.Contains(currentMousePos))
                    {
                        ShowForm();
                    }
                }
            }
            
            // A hovered button is selected on press unless a splitter drag started.
            if (!_splitterDown && _hoveredPanel != null)
            {
                SelectedPanel = _hoveredPanel;
            }

            // The hover flag from the last mouse move decides this, so a press toggles Expanded
            // only when the pointer was last seen over the indicator.
            if (_expansionIndicatorHover)
            {
                Expanded = !Expanded;
            }

            base.OnMouseDown(e);
        }

        internal void ShowForm()
        {
            if (!formCollapsedArea.Visible)
            {
                // The pop-up goes just right of the bar's edge, 2 pixels below the panel's top. It
                // is as wide as the expanded bar and 4 pixels shorter than the panel area.
                Rectangle screenPanelRect = SelectedPanel.RectangleToScreen(SelectedPanel.DisplayRectangle);
                formCollapsedArea.Width = _originalWidth;
                formCollapsedArea.Height = SelectedPanel.Bounds.Height - 4;

                formCollapsedArea.SetDesktopLocation(screenPanelRect.Location.X + Width - 2, screenPanelRect.Location.Y + 2);
                formCollapsedArea.TopMost = true;
                // Only the first child control moves. Adding it to the pop-up's Controls takes it
                // out of the panel, and HideForm puts it back.
                if (SelectedPanel.Controls.Count > 0)
                {
                    formCollapsedArea.Controls.Add(SelectedPanel.Controls[0]);
                }
                formCollapsedArea.Visible = true;
                formCollapsedArea.Show();
            }
        }

        protected override void OnMouseUp(MouseEventArgs e)
        {
            _mouseDown = false;
            _splitterDown = false;
            Cursor = Cursors.Default;
            base.OnMouseUp(e);
        }

        protected override void OnMouseMove(MouseEventArgs e)
        {
            currentMousePos = e.Location;
            if (_splitterDown && !SplitterLocked)
            {
                // Dragging more than half a footer height (16 pixels) beyond the splitter changes
                // PanelsVisible by one. The next paint moves the splitter 32 pixels, so a longer
                // drag steps again. Example: with the splitter at 267..273, the pointer going
                // below 289 leaves 2 panels, and going above 251 shows 4.
                if(e.Y > _splitterRect.Y + _splitterRect.Height + FOOTER_HEIGHT/2)
                {
                    PanelsVisible--;
                    return;
                }
                if(e.Y < _splitterRect.Y - FOOTER_HEIGHT/2)
                {
                    PanelsVisible++;
                    return;
                }
            }
            else
            {
                // Reached when no drag is in progress or the splitter is locked; any held press is
                // dropped and plain hover tracking runs.
                _splitterDown = false;
                Cursor = Cursors.Default;
                // Over the splitter no panel counts as hovered, and the resize cursor is only
                // shown while expanded.
                if (!SplitterLocked && _splitterRect.Contains(e.Location))
                {
                    if(Expanded)
                    {
                        Cursor = Cursors.SizeNS;
                    }
                    if (_hoveredPanel != null)
                    {
                        Invalidate();
                    }
                    _hoveredPanel = null;
                    return;
                }

                ExNavigationPanel panelUnderMouse = GetPanelFromPoint(e.Location);
                if (panelUnderMouse != null)
                {
                    if (_hoveredPanel != panelUnderMouse)
                    {
                        _hoveredPanel = panelUnderMouse;
                        // Refresh paints synchronously so the new highlight appears at once; it
                        // runs only when the hovered panel changes.
                        Refresh();
                    }
                    return;
                }
                else
                {
                    if (_hoveredPanel != null)
                    {
                        Invalidate();
                    }
                    _hoveredPanel = null;

                    #region Expansion-Indicator
                    // Indicator hover is only updated while the pointer is in the header, and only
                    // the indicator's rectangle is repainted.
                    if (_headerRect.Contains(e.Location))
                    {
                        bool hover = _expansionRect.Contains(e.Location);
                        if (hover != _expansionIndicatorHover)
                        {
                            _expansionIndicatorHover = hover;
                            Invalidate(_expansionRect, false);
                        }
                    }
                    #endregion //Expansion-Indicator

                    // In collapsed mode every move repaints, because DrawSelectedPanel computes
                    // the collapsed area's hover state from currentMousePos.
                    if(!Expanded)
                    {
                        Refresh();
                    }
                }
            }
        }

        internal void HideForm()
        {
            if(formCollapsedArea.Visible)
            {
                // The control goes back to whichever panel is selected at the time of the call.
                if (formCollapsedArea.Controls.Count > 0)
                {
                    SelectedPanel.Controls.Add(formCollapsedArea.Controls[0]);
                }
                formCollapsedArea.Visible = false;
            }
        }

        protected override void OnMouseLeave(EventArgs e)
        {
            _expansionIndicatorHover = false;
            // Point.Empty is 0,0, the border corner, which lies outside the header and panel
            // rectangles, so collapsed hover ends.
            currentMousePos = Point.Empty;
            Invalidate();
            _hoveredPanel = null;
            _splitterDown = false;
            Cursor = Cursors.Default;
            base.OnMouseLeave(e);
        }

        /// <summary>
        /// Returns the panel at the specified point or displayrectangle
        /// </summary>
        /// <param name="p"></param>
        /// <returns></returns>
        public ExNavigationPanel GetPanelFromPoint(Point p)
        {
            // Matches against each panel's RectItem from the last DrawAllPanels call. The first
            // panel in Controls order that contains the point wins, and null means none does.
            foreach (Control control in Controls)
            {
                ExNavigationPanel panel = (ExNavigationPanel) control;
                Rectangle r = panel.RectItem;
                if (r.Contains(p))
                {
                    return panel;
                }
            }
            return null;
        }

        private void DrawSelectedPanel(Graphics g)
        {
            // The shown panel is left visible: hiding and showing it again on every paint asks
            // for another paint at once, without end.
            foreach (Control control in Controls)
            {
                // When collapsed, every panel, the selected one included, is hidden and its area
                // is painted by the renderer instead.
                if (control != SelectedPanel || !Expanded)
                    control.Visible = false;
            }

            ExNavigationPanel panel = SelectedPanel;
            if (panel != null)
            {
                // Expanded, the content area ends at the splitter. Collapsed, there is no
                // splitter, so 6 is taken off the stack height to cancel the splitter term. For
                // example, Height 400 with 3 visible panels gives a 242-pixel area from Y 25 to
                // 267.
                int footerHeight = Expanded ? (PanelsVisible) * PANEL_HEIGHT : Controls.Count*PANEL_HEIGHT - SPLITTER_HEIGHT ;
                panel.Bounds = new Rectangle(1, HEADER_HEIGHT + 1, Width - 2, Height - FOOTER_HEIGHT - HEADER_HEIGHT - SPLITTER_HEIGHT - footerHeight);
                if (Expanded)
                {
                    panel.Visible = true;
                    panel.BackColor = Renderer.PanelBackColor;
                    panel.Refresh();
                }
                else
                {
                    bool hover = panel.Bounds.Contains(currentMousePos);
                    Renderer.DrawCollapsedArea(g, panel.Bounds, panel, hover, _mouseDown);
                }
            }
        }

        private void DrawAllPanels(Graphics g)
        {
            int footerCount = 0;
            for (int i = Controls.Count - 1; i >= 0; i--)
            {
                ExNavigationPanel panel = this.Controls[i] as ExNavigationPanel;
                // When collapsed, footer membership is ignored and every panel is stacked.
                if (!Expanded || !panel.InFooter)
                {
                    // Panels stack upward from the footer, index 0 lowest: with Height 400, panel
                    // 0 is at Y 337 and panel 2 at Y 273.
                    int panelY = Height - PANEL_HEIGHT*(i + 1) - FOOTER_HEIGHT + 1;
                    Rectangle panelRect = new Rectangle(1, panelY, Width - 2, PANEL_HEIGHT);
                    panel.RectItem = panelRect;
                    Renderer.DrawPanel(g, panel, _hoveredPanel, _selectedPanel, Expanded);
                }
            }

            if (Expanded)
            {
                foreach (ExNavigationPanel ctrl in Controls)
                {
                    int panelY;
                    int panelX;
                    if (ctrl.InFooter)
                    {
                        footerCount++;
                        panelY = Height - FOOTER_HEIGHT + 2;
                        // Footer panels are placed from the right edge leftward in Controls order;
                        // with Width 200 the first is at X 175 and the second at 151.
                        panelX = Width - FOOTER_PANEL_WIDTH*footerCount - 1;
                        Rectangle panelRect = new Rectangle(panelX, panelY, FOOTER_PANEL_WIDTH, FOOTER_HEIGHT - 3);
                        ctrl.RectItem = panelRect;
                        Renderer.DrawPanel(g, ctrl, _hoveredPanel, _selectedPanel, Expanded);
                    }
                }
            }
        }

        protected override void OnResize(EventArgs e)
        {
            base.OnResize(e);
            if (Expanded)
            {
                // The expanded width is remembered so that expanding and the pop-up can reuse it,
                // while a collapsed bar is held at 36 pixels.
                _originalWidth = Width;
            }
            else
            {
                Width = NON_EXPANDED_WIDTH;
            }
            Invalidate();
        }

        private void DrawBorder(Graphics g)
        {
            g.DrawRectangle(new Pen(Renderer.BorderColor, 1.0f), new Rectangle(0, 0, Width - 1, Height - 1));
        }

        #endregion
        #region Event Overrides

        protected override void OnHandleCreated(EventArgs e)
        {
            base.OnHandleCreated(e);
        }

        #endregion
        #region Properties

        /// <summary>
        /// Gets or sets the selected panel
        /// </summary>
        [Category("ExNavigationBar"), Description("Gets or sets the selected panel")]
        public ExNavigationPanel SelectedPanel
        {
            get { return _selectedPanel; }
            set
            {
                _selectedPanel = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets whether to show the expansion-indicator
        /// </summary>
        [Category("ExNavigationBar"), Description("Gets or sets whether to show the expansion-indicator")]
        public bool ShowExpandsionIndicator
        {
            get { return _showExpandsionIndicator; }
            set
            {
                _showExpandsionIndicator = value;
                Invalidate();
            }
        }

        /// <summary>
        /// Default true; drives both drawing of the indicator and whether ComputeBounds gives it a
        /// hit area.
        /// </summary>
        private bool _showExpandsionIndicator = true;


        /// <summary>
        /// Gets/sets whether the splitter rectangle can be moved
        /// </summary>
        public bool SplitterLocked
        {
            get { return splitterLocked; }
            set
            {
                if (splitterLocked != value)
                {
                    splitterLocked = value;
                    Invalidate();
                }
            }
        }

        /// <summary>
        /// Gets or sets the Renderer
        /// </summary>
        [Category("ExNavigationBar"), Description("Gets or sets the Renderer")]
        [TypeConverter(typeof (NavigationBarRendererTypeConverter))]
        [DefaultValue(typeof(Office2003NavigationBarRenderer))]
        public NavigationBarRendererBase Renderer
        {
            get
            {
                if (_renderer == null)
                {
                    // Without an assigned renderer, each call returns a new
                    // Office2003NavigationBarRenderer that is not stored. Painting therefore
                    // creates several instances, and none of them gets AddRenderedControl.
                    return new Office2003NavigationBarRenderer();
                }
                return _renderer;
            }
            set
            {
                _renderer = value;
                _renderer.AddRenderedControl(this);
                Invalidate();
            }
        }

        /// <summary>
        /// Gets or sets how many panels are visible
        /// </summary>
        [Category("ExNavigationBar"), Description("Gets or sets how many panels are visible")]
        public int PanelsVisible
        {
            get { return _panelsVisible; }
            set
            {
                // Values below 0 or above the panel count are ignored without error. Example: with
                // 5 panels, value 3 keeps panels 0 to 2 stacked and marks 3 and 4 InFooter.
                if (value < 0 || value > Controls.Count)
                {
                    return;
                }
                _panelsVisible = value;
                for (int i = 0; i < Controls.Count; i++)
                {
                    ExNavigationPanel panel = this.Controls[i] as ExNavigationPanel;
                    panel.InFooter = i >= _panelsVisible;
                }
                Invalidate();
            }
        }

        /// <summary>
        /// Add a panel to the ExNavigationPanels
        /// </summary>
        /// <param name="panel">panel to add</param>
        public void AddPanel(ExNavigationPanel panel)
        {
            Controls.Add(panel);
        }
        /// <summary>
        /// Remove a panel from the ExNavigationPanels
        /// </summary>
        /// <param name="panel">panel to remove</param>
        public void RemovePanel(ExNavigationPanel panel)
        {
            Controls.Remove(panel);
        }
        /// <summary>
        /// Removes a panel at a specific index
        /// </summary>
        /// <param name="index">index of panel to remove</param>
        public void RemovePanelAt(int index)
        {
            Controls.RemoveAt(index);
        }

        #endregion
        #region Events

        #endregion
        #region Event Definitions

        public event EventHandler ExpansionStateChanged;

        protected virtual void OnExpansionStateChanged()
        {
            if (ExpansionStateChanged != null)
            {
                ExpansionStateChanged(this, EventArgs.Empty);
            }
        }

        /// <summary>
        /// Gets or sets whether the navigation bar is expanded
        /// </summary>
        public bool Expanded
        {
            get { return _expanded; }
            set
            {
                if (_expanded != value)
                {
                    // The flag is set before Width changes because the resize handler reads it, so
                    // collapsing does not store 36 as the expanded width.
                    _expanded = value;
                    if (_expanded)
                    {
                        Width = _originalWidth;
                    }
                    else
                    {
                        Width = NON_EXPANDED_WIDTH;
                    }
                    OnExpansionStateChanged();
                }
            }
        }

        #endregion
        #region Members

        #endregion

        #region Component Designer generated code
        /// <summary>
        /// Required designer variable.
        /// </summary>
        private IContainer components = null;


        protected override void Dispose(bool disposing)
        {
            if (disposing && (components != null))
            {
                components.Dispose();
            }
            base.Dispose(disposing);
        }

        private bool _expanded = true;
        private Rectangle _expansionRect;
        private Rectangle _headerRect;
        private bool _expansionIndicatorHover;
        private bool splitterLocked = false;

        private void InitializeComponent()
        {
            this.components = new System.ComponentModel.Container();
        }

        #endregion Component Designer generated code

        /// <summary>
        /// The width the bar had when last resized in expanded mode; restored on expand and used as
        /// the pop-up width.
        /// </summary>
        private int _originalWidth;
    }
}
