/*
 * Lays out its StackPanelItem children in one row or column, with ControlDistance pixels between
 * them, and scrolls them with a custom horizontal or vertical bar. PaintItems is the layout step.
 * It chooses which bar is visible, sets every item's Bounds from the current scrollPos and totals
 * fullSize, which then becomes the bar's Maximum. Resizing, bar events and painting all rerun it.
 * ScrollItemIntoView stores a target value and direction, and a timer moves the bar toward that
 * target one step per tick. In design mode, arrow images are drawn at fixed hit rectangles, and
 * the content is offset by 20 pixels to leave room for them.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using SYSALIN.Controls.Grid.Editor;
using SYSALIN.Controls.Grid.Properties;
using SYSALIN.Controls.Grid.Render;
using SYSALIN.Controls.Grid.ScrollBar;
using SYSALIN.Controls.Grid;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Windows.Forms;
using System.ComponentModel.Design;

namespace SYSALIN.Controls.Grid.Container {
  [Designer(typeof(StackPanelDesigner))]
  [DefaultEvent(null)]
  public class StackPanel : Control {
    private IContainer components = null;

    private HScrollBarEx hScroll = new HScrollBarEx();
    private VScrollBarEx vScroll = new VScrollBarEx();

    /// <summary>
    /// Fixed areas where the design-time arrow images are drawn. The IsScroll*Hit methods test
    /// points against them.
    /// </summary>
    private Rectangle rectScrollLeft = new Rectangle(1, 1, 85, 20);
    private Rectangle rectScrollRight = new Rectangle(87, 1, 85, 20);
    private Rectangle rectScrollUp = new Rectangle(1, 1, 20, 85);
    private Rectangle rectScrollDown = new Rectangle(1, 87, 20, 85);

    /// <summary>
    /// Total extent of the laid-out items along the stacking axis, padding included. Every
    /// PaintItems call rebuilds it.
    /// </summary>
    private int fullSize;
    private Timer timerScroll = new Timer();
    /// <summary>
    /// Current scroll offset in pixels. Whichever bar moved last sets it; only one bar is visible
    /// in each orientation.
    /// </summary>
    private int scrollPos;
    private int scrollSpeed = 250;

    private int controlDistance = 30;
    private Orientation controlOrientation;
    private String caption;
    private Point captionLocation = new Point(8, 8);
    private ScrollBarExRenderer sbRenderer = null;
    private Color backColorFrom = Color.Empty;
    private Color backColorTo = Color.Empty;
    private bool paintGradient = false;

    /// <summary>
    /// Target bar value and step sign for the timer animation. ScrollItemIntoView sets them and
    /// timerScroll_Tick reads them.
    /// </summary>
    private int newScrollValue;
    private int scrollDir = 1;

    public StackPanel() {
      InitializeComponent();

      this.SetStyle(ControlStyles.ResizeRedraw, true);
      this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
      this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
      this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);

      this.hScroll.Value = 0;
      this.hScroll.ValueChanged += new EventHandler(hScroll_ValueChanged);
      this.hScroll.Scroll += new ScrollEventHandler(hScroll_Scroll);
      this.Controls.Add(this.hScroll);
      this.hScroll.Dock = DockStyle.Bottom;

      this.vScroll.Value = 0;
      this.vScroll.ValueChanged += new EventHandler(vScroll_ValueChanged);
      this.vScroll.Scroll += new ScrollEventHandler(vScroll_Scroll);
      this.Controls.Add(this.vScroll);
      this.vScroll.Dock = DockStyle.Right;

      // Reading ScrollBarRenderer here creates the default Metro renderer, so both bars get a
      // renderer from the start.
      this.ApplyRenderer();

      this.timerScroll.Enabled = false;
      this.timerScroll.Tick += new EventHandler(timerScroll_Tick);
    }

    protected override CreateParams CreateParams {
      get {
        // OR-ing keeps the styles the base class requests and adds one extended window style bit.
        CreateParams cp = base.CreateParams;
        cp.ExStyle |= 0x02000000;
        return cp;
      }
    }

    private void ApplyRenderer() {
      this.hScroll.Renderer = this.ScrollBarRenderer;
      this.vScroll.Renderer = this.ScrollBarRenderer;
    }

    /// <summary>
    /// Layout runs before the bars are adjusted, because the bar maximums depend on the fullSize
    /// that PaintItems computes.
    /// </summary>
    protected override void OnResize(EventArgs e) {
      base.OnResize(e);

      this.PaintItems();
      this.AdjustHorizontalScrollbar();
      this.AdjustVerticalScrollbar();
      this.Invalidate(true);
    }

    /// <summary>
    /// Scroll and ValueChanged do the same work, so dragging and setting Value in code both move
    /// the items.
    /// </summary>
    void hScroll_Scroll(object sender, ScrollEventArgs e) {
      this.scrollPos = this.hScroll.Value;
      this.PaintItems();
      this.Invalidate(false);
    }

    void hScroll_ValueChanged(object sender, EventArgs e) {
      this.scrollPos = this.hScroll.Value;
      this.PaintItems();
      this.Invalidate(false);
    }

    void vScroll_Scroll(object sender, ScrollEventArgs e) {
      this.scrollPos = this.vScroll.Value;
      this.PaintItems();
      this.Invalidate(false);
    }

    void vScroll_ValueChanged(object sender, EventArgs e) {
      this.scrollPos = this.vScroll.Value;
      this.PaintItems();
      this.Invalidate(false);
    }

    private void AdjustHorizontalScrollbar() {
      if( this.hScroll.Visible ) {
        this.hScroll.Minimum = 0;
        // Example: fullSize 1000 and Width 400 give a Maximum of 600, the largest offset that
        // still fills the panel. The bar is left untouched while it is hidden.
        this.hScroll.Maximum = this.fullSize - this.Width;
      }
    }

    private void AdjustVerticalScrollbar() {
      if( this.vScroll.Visible ) {
        this.vScroll.Minimum = 0;
        this.vScroll.Maximum = this.fullSize - this.Height;
      }
    }

    private void InitializeComponent() {
      this.components = new System.ComponentModel.Container();
    }
    
    /// <summary>
    /// Every child added to Controls, the bars included, goes through this collection type.
    /// </summary>
    protected override ControlCollection CreateControlsInstance() {
      return new StackPanelItemCollection(this);
    }

    public String Caption {
      get { return caption; }
      set {
        if( caption != value ) {
          caption = value;
          this.Invalidate();
        }
      }
    }

    public Point CaptionLocation {
      get { return captionLocation; }
      set {
        if( captionLocation != value ) {
          captionLocation = value;
          this.Invalidate();
        }
      }
    }

    [TypeConverter(typeof(ScrollBarTypeConverter))]
    public ScrollBarExRenderer ScrollBarRenderer {
      // Created lazily, so the property never returns null unless null is assigned explicitly.
      get {
        if( sbRenderer == null )
          sbRenderer = new ScrollBarExRendererMetro();

        return sbRenderer;
      }
      set {
        if( sbRenderer != value ) {
          sbRenderer = value;
          this.ApplyRenderer();
        }
      }
    }

    /// <summary>
    /// Number of pixels the animation adds to the bar value per timer tick. Changing it does not
    /// repaint.
    /// </summary>
    public int ScrollSpeed {
      get { return scrollSpeed; }
      set { scrollSpeed = value; }
    }

    public Orientation ControlOrientation {
      get { return controlOrientation; }
      set {
        if( controlOrientation != value ) {
          controlOrientation = value;
          this.Invalidate();
        }
      }
    }

    public int ControlDistance {
      get { return controlDistance; }
      set {
        if( controlDistance != value ) {
          controlDistance = value;
          this.Invalidate();
        }
      }
    }

    /// <summary>
    /// The scrollbars are children too, so the type test filters them out. The result keeps the
    /// order of Controls, which is also the layout order.
    /// </summary>
    public List<StackPanelItem> GetItems() {
      List<StackPanelItem> retVal = new List<StackPanelItem>();
      foreach( Control c in this.Controls ) {
        if( c is StackPanelItem ) {
          retVal.Add(c as StackPanelItem);
        }
      }
      return retVal;
    }

    protected override void OnPaintBackground(PaintEventArgs pevent) {
      base.OnPaintBackground(pevent);
    }

    public Color BackColorFrom {
      get { return backColorFrom; }
      set {
        if( backColorFrom != value ) {
          backColorFrom = value;
          this.Invalidate();
        }
      }
    }

    public Color BackColorTo {
      get { return backColorTo; }
      set {
        if( backColorTo != value ) {
          backColorTo = value;
          this.Invalidate();
        }
      }
    }

    public bool PaintGradient {
      get { return paintGradient; }
      set {
        if( paintGradient != value ) {
          paintGradient = value;
          this.Invalidate();
        }
      }
    }

    /// <summary>
    /// Layout runs on every paint and sets each item's Bounds, so items follow the current scroll
    /// offset and orientation.
    /// </summary>
    protected override void OnPaint(PaintEventArgs e) {
      Graphics g = e.Graphics;

      if( paintGradient ) {
        this.PaintGradientBackground(g);
      }

      this.PaintCaption(g);
      this.PaintItems();

      if( this.DesignMode ) {
        if( this.ControlOrientation == Orientation.Horizontal ) {
          e.Graphics.DrawImage(Resources.ScrollLeft, this.rectScrollLeft);
          e.Graphics.DrawImage(Resources.ScrollRight, this.rectScrollRight);
        }
        else {
          e.Graphics.DrawImage(Resources.ScrollUp, this.rectScrollUp);
          e.Graphics.DrawImage(Resources.ScrollDown, this.rectScrollDown);
        }
      }
    }

    protected virtual void PaintGradientBackground(Graphics g) {
      using( LinearGradientBrush lb = new LinearGradientBrush(this.ClientRectangle, 
                                                              this.BackColorFrom, this.BackColorTo, 
                                                              LinearGradientMode.Vertical) ) {
        g.FillRectangle(lb, this.ClientRectangle);
      }
    }

    protected virtual void PaintCaption(Graphics g) {
      using( SolidBrush b = new SolidBrush(this.ForeColor) ) {
        // In design mode the caption moves down 20 pixels so it sits below the arrow images, which
        // reach y = 21.
        Point p = this.DesignMode ? new Point(this.CaptionLocation.X, this.CaptionLocation.Y + 20) : this.CaptionLocation;
        g.DrawString(this.Caption, this.Font, b, p);
      }
    }

    protected override void OnFontChanged(EventArgs e) {
      base.OnFontChanged(e);
    }

    private void PaintItems() {
      // fullSize is reset here because PaintHorizontal and PaintVertical only add to it.
      this.fullSize = 0;
      if( this.ControlOrientation == Orientation.Vertical ) {
        // Visibility must be decided before layout, because the layout methods read Visible to
        // choose the start offset and the space the bar takes.
        this.vScroll.Visible = this.Height < this.FullHeight;
        this.hScroll.Visible = false;
        this.PaintVertical();
        this.AdjustVerticalScrollbar();
      }
      else {
        this.hScroll.Visible = this.Width < this.FullWidth;
        this.vScroll.Visible = false;
        this.PaintHorizontal();
        this.AdjustHorizontalScrollbar();
      }
    }

    internal bool IsScrollLeftHit(Point p) {
      return rectScrollLeft.Contains(p);
    }

    internal bool IsScrollRightHit(Point p) {
      return rectScrollRight.Contains(p);
    }

    internal bool IsScrollUpHit(Point p) {
      return rectScrollUp.Contains(p);
    }

    internal bool IsScrollDownHit(Point p) {
      return rectScrollDown.Contains(p);
    }
    
    internal HScrollBarEx GetHScrollBar() {
      return this.hScroll;
    }

    internal VScrollBarEx GetVScrollBar() {
      return this.vScroll;
    }

    /// <summary>
    /// A FitParentSize item counts as the whole panel height. Any other item counts its own height
    /// plus ControlDistance. Padding is not added here.
    /// </summary>
    private int FullHeight {
      get {
        int height = 0;

        foreach( Control c in this.Controls ) {
          StackPanelItem ctrl = c as StackPanelItem;
          if( ctrl != null ) {
            int h = ctrl.FitParentSize ? this.Height : c.Height + this.ControlDistance;
            height += h;
          }
        }

        return height;
      }
    }

    /// <summary>
    /// Starts from the horizontal padding, then adds each item as FullHeight does, with widths.
    /// </summary>
    private int FullWidth {
      get {
        int width = this.Padding.Left + this.Padding.Right;

        foreach( Control c in this.Controls ) {
          StackPanelItem ctrl = c as StackPanelItem;
          if( ctrl != null ) {
            int w = ctrl.FitParentSize ? this.Width : c.Width + this.ControlDistance;
            width += w;
          }
        }

        return width;
      }
    }

    private void PaintHorizontal() {
      // A visible bar shifts content left by scrollPos; a negative scrollPos is treated as 0.
      // Example: scrollPos 150 and Padding.Left 5 put the first item at x = -145.
      int left = this.hScroll.Visible ? (this.scrollPos < 0 ? 0 : -this.scrollPos) : 0;
      left += this.Padding.Left;

      int top = this.DesignMode ? 20 : 0;
      top += this.Padding.Top;

      int sizeScrollbar = this.hScroll.Visible ? this.hScroll.Height : 0;
      foreach( Control c in this.Controls ) {
        StackPanelItem ctrl = c as StackPanelItem;
        if( ctrl != null ) {
          // A FitParentSize item fills the panel width minus the gap, so one item fills the view.
          int width = ctrl.FitParentSize ? this.Width - this.ControlDistance : c.Width;
          // Item height is what remains after the top offset, the bar height and the bottom
          // padding.
          Rectangle r = new Rectangle(left, top, width, this.Height - sizeScrollbar - top - this.Padding.Bottom);
          c.Bounds = r;
          left += r.Width + ControlDistance;
          this.fullSize += r.Width + ControlDistance;
        }
      }
      this.fullSize += this.Padding.Left + this.Padding.Right;
    }

    private void PaintVertical() {
      // Same scheme as PaintHorizontal, along y. Each item is as wide as the panel minus the bar
      // and the left offset.
      int top = this.vScroll.Visible ? (this.scrollPos < 0 ? 0 : -this.scrollPos) : 0;
      top += this.Padding.Top;
      int left = this.DesignMode ? 20 : 0;
      left += this.Padding.Left;

      int sizeScrollbar = this.vScroll.Visible ? this.vScroll.Width : 0;
      foreach( Control c in this.Controls ) {
        StackPanelItem ctrl = c as StackPanelItem;
        if( ctrl != null ) {
          int height = ctrl.FitParentSize ? this.Height - this.ControlDistance : c.Height;
          Rectangle r = new Rectangle(left, top, this.Width - sizeScrollbar - left, height);
          c.Bounds = r;
          top += r.Height + ControlDistance;
          this.fullSize += r.Height + ControlDistance;
        }
      }
      this.fullSize += this.Padding.Top + this.Padding.Bottom;
    }

    /// <summary>
    /// Item bounds are already shifted by the current scroll, so adding the bar value gives the
    /// item's absolute offset. Example: Value 200 and Left -150 give a target of 50 with direction
    /// -1. The timer uses its default interval, since none is set.
    /// </summary>
    public void ScrollItemIntoView(StackPanelItem item) {
      if( this.controlOrientation == Orientation.Horizontal ) {
        this.scrollDir = item.Bounds.Left >= 0 ? 1 : -1;
        this.newScrollValue = this.hScroll.Value + item.Bounds.Left;
      }
      else {
        this.scrollDir = item.Bounds.Top >= 0 ? 1 : -1;
        this.newScrollValue = this.vScroll.Value + item.Bounds.Top;
      }

      timerScroll.Start();
    }

    /// <summary>
    /// The timer steps toward the target and snaps to it on reaching or passing it, then stops.
    /// Example: Value 0, target 600, speed 250 gives 250, then 500, then 750, which is past the
    /// target, so the bar is set to 600. Orientation is read again on every tick.
    /// </summary>
    void timerScroll_Tick(object sender, EventArgs e) {
      if( this.controlOrientation == Orientation.Horizontal ) {
        int pos = this.hScroll.Value + ScrollSpeed * this.scrollDir;
        if( (this.scrollDir == 1 && pos >= this.newScrollValue) || (this.scrollDir == -1 && pos <= this.newScrollValue) ) {
          this.hScroll.Value = this.newScrollValue;
          this.timerScroll.Stop();
        }
        else {
          this.hScroll.Value = pos;
        }
      }
      else {
        int pos = this.vScroll.Value + ScrollSpeed * this.scrollDir;
        if( (this.scrollDir == 1 && pos >= this.newScrollValue) || (this.scrollDir == -1 && pos <= this.newScrollValue) ) {
          this.vScroll.Value = this.newScrollValue;
          this.timerScroll.Stop();
        }
        else {
          this.vScroll.Value = pos;
        }
      }
    }

  }
}
