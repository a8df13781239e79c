/*
 * Renders marked-up text as a scrollable control. Setting Text parses it with HtmlParser into the
 * element tree under PBodyElement, and OnSizeChanged then lays the tree out and sets the scroll
 * extent. Painting, background and hit-testing are all handed to that body element. Mouse moves
 * track the element under the pointer to raise enter and leave calls, set link tooltips and fire
 * LinkHover, and a click on a link raises LinkClick with its HRef. Changes to the font,
 * right-to-left layout or background style redo the layout and repaint.
 */
namespace Draterio.Windows.Forms.v1.EntryLib.RichLabel
{
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;
	using System.Runtime.InteropServices;
    using System.ComponentModel;

	/// <summary>
	/// Summary description for InnerRichLabel.
	/// </summary>
    [ToolboxItem(false)]
    public class InnerRichLabel : ScrollableControl
	{
        /// <summary>
        /// Sequential layout matches the native POINT structure used by MapWindowPoints.
        /// PaintParentBackground also uses it to hold the control's offset in its parent.
        /// </summary>
        [StructLayout(LayoutKind.Sequential)]
        private class POINT
        {
            public int x;
            public int y;

            public POINT() {}

            public POINT(int x, int y)
            {
                this.x = x;
                this.y = y;
            }
        }

        internal delegate void LinkClickHandler (object sender, LinkClickEventArgs e);
        internal event LinkClickHandler LinkClick;

        internal delegate void LinkHoverHandler (AElement link);
        internal event LinkHoverHandler LinkHover;

        /// <summary>
        /// Required designer variable.
        /// </summary>
        private System.ComponentModel.IContainer components = null;

        /// <summary>
        /// The element under the mouse at the last move, or null. It drives leave notifications and
        /// decides what OnClick treats as clicked.
        /// </summary>
        private WindowlessControl PLastHoveredElement;
        private System.Windows.Forms.ImageList PSmallImageList;
        private System.Windows.Forms.ImageList PLargeImageList;
        private ELRichLabelElementStyleCollection PStyles = null;
        private System.Windows.Forms.ToolTip tipLink;
        //********************************************
        [DllImportAttribute("user32.dll", CharSet=CharSet.Auto, ExactSpelling=true)]
        private static extern int MapWindowPoints(IntPtr hWndFrom, IntPtr hWndTo, [In, Out] POINT pt, int cPoints);

		/// <summary>
		/// Root of the element tree built from Text. The constructor creates it before anything can
		/// lay out or paint.
		/// </summary>
		internal BodyElement PBodyElement;
		
		public InnerRichLabel()
		{
            // This call is required by the Windows.Forms Designer.
            InitializeComponent();

            // Painting is done entirely in OnPaint and OnPaintBackground with double buffering,
            // and ResizeRedraw repaints the whole control on every resize.
            this.SetStyle(ControlStyles.UserPaint | ControlStyles.AllPaintingInWmPaint, true);
            this.SetStyle(ControlStyles.ResizeRedraw | ControlStyles.DoubleBuffer, true);
            
            PBodyElement = new BodyElement();
            PBodyElement.HostControl = this;
            // The body starts with the control's font, and InnerRichLabel_FontChanged keeps it in
            // step afterwards.
            PBodyElement.Font = Font;
            // The base class's own AutoScroll is turned off. This class's AutoScroll property
            // works on PAutoScroll, and OnSizeChanged uses that flag to choose the scroll extent.
            base.AutoScroll = false;
            base.AutoScrollMinSize = new Size(10, 10);
            this.Text = "";
            
            PStyles = new ELRichLabelElementStyleCollection(this);
            FontChanged += new EventHandler(InnerRichLabel_FontChanged);

            this.TabStop = true;
		}
        //********************************************
		
		/// <summary>
		/// Clean up any resources being used.
		/// </summary>
		protected override void Dispose( bool disposing )
		{
			if( disposing )
			{
                PLastHoveredElement = null;
                // The body element is disposed here, while the image lists and background style
                // are only dropped, not disposed.
                PBodyElement.Dispose();
                PSmallImageList = null;
                PLargeImageList = null;
                PBackgroundStyle = null;
                if (PStyles != null)
                {
                    PStyles.Clear();
                    PStyles = null;
                }
			}
			base.Dispose( disposing );
		}
		
        #region Component Designer generated code
		/// <summary> 
		/// Required method for Designer support - do not modify 
		/// the contents of this method with the code editor.
		/// </summary>
		private void InitializeComponent()
		{
            this.components = new System.ComponentModel.Container();
            tipLink = new System.Windows.Forms.ToolTip( components );
            tipLink.InitialDelay = 100; // to show the link hints faster.
            tipLink.AutoPopDelay = 4000; // tiplink disappears after 4 seconds
		}

        #endregion

        #region PAutoScroll
		
        /// <summary>
        /// Separate from the base class's AutoScroll, which the constructor turns off. When true,
        /// OnSizeChanged fits the layout width to a vertical scroll bar.
        /// </summary>
        private bool PAutoScroll = true;
        
		[DefaultValue(true)]
        public bool AutoScroll 
        {
            get 
            {
                return PAutoScroll;
            }
            set 
            {
                if (PAutoScroll != value) 
                {
                    PAutoScroll = value;
                    // Rerunning the size logic redoes the layout and the scroll extent for the new
                    // mode.
                    OnSizeChanged(null);
                }
            }
        }
		
        #endregion

        #region Visual Properties
        //********************************************
        #region Text
        
        [Editor(typeof(Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design.RichLabelTextUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
        public string Text
   		{
			get	
			{
				return base.Text;
			}
			set 
			{
				// A null value is treated as an empty string. Parse errors are swallowed so
				// an invalid markup string can still be stored as Text without the setter
				// throwing.
				if (value == null)
					value = "";
				// An equal value skips parsing, so assigning the same markup again does not
				// rebuild the elements.
				if (!value.Equals(base.Text))
				{
					base.Text = value;
					try 
					{
						ParseElements();
					}
					catch (Exception)
					{
					}
				}
			}
		}
        //********************************************
        #endregion
        #region SmallImageList
        
		public ImageList SmallImageList 
		{
			get 
			{
				return PSmallImageList;
			}
			set 
			{
				PSmallImageList = value;
			}
		}
        //********************************************
        #endregion
        #region LargeImageList
        
		public ImageList LargeImageList 
		{
			get 
			{
				return PLargeImageList;
			}
			set 
			{
				PLargeImageList = value;
			}
		}
        //********************************************
        #endregion
        #region BackgroundStyle
        
        BackgroundStyle PBackgroundStyle = null;
        
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content), Category("Appearance")]
		internal BackgroundStyle BackgroundStyle
		{
			get
            {
                // Created on first access, so StyleChanged is subscribed only once. Every later
                // change relays out and repaints through PBackgroundStyle_StyleChanged.
                if(PBackgroundStyle == null)
                {
                    PBackgroundStyle = new BackgroundStyle();
                    PBackgroundStyle.Name = "Body";
                    PBackgroundStyle.StyleChanged += new EventHandler(PBackgroundStyle_StyleChanged);
                }
                return PBackgroundStyle;
			}
		}
        //********************************************
        #endregion
        #region Styles
        
		[Category("Appearance"), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ELRichLabelElementStyleCollection Styles
		{
			get
			{
				return PStyles;
			}
		}
        //********************************************
        #endregion
        #region AutoScrollMinSize
        
		[EditorBrowsable(EditorBrowsableState.Never), Browsable(false)]
        public new Size AutoScrollMinSize 
        {
            get 
            {
                return base.AutoScrollMinSize;
            }
            set 
            {
                base.AutoScrollMinSize = value;
            }
        }
		
		[Browsable(false), EditorBrowsable(EditorBrowsableState.Never)]
        public new Size AutoScrollMargin 
        {
            get 
            {
                return base.AutoScrollMargin;
            }
            set 
            {
                base.AutoScrollMargin = value;
            }
        }

        /// <summary>
        /// Both scroll sizes are computed from the layout, so these methods keep the designer from
        /// writing them into generated code.
        /// </summary>
        private bool ShouldSerializeAutoScrollMinSize() 
        {
            return false;
        }
		
        private bool ShouldSerializeAutoScrollMargin() 
        {
            return false;
        }
        //********************************************
        #endregion
        //********************************************
        #endregion

        #region Overridden Events
        //********************************************
        protected override void OnSizeChanged(EventArgs e) 
        {
            base.OnSizeChanged(e);

            PBodyElement.OnSizeChanged(); // must be called first to update maximum size

            // The layout runs in two passes, and the first only measures at full width. Example: a
            // body 300 high in a control 200 high reduces the maximum width by the scroll bar
            // width; the real layout then runs, and the scroll extent becomes (0, 300), so only
            // vertical scrolling is offered.
            if (PAutoScroll) 
            {
                RecalculateLayout(true); // only calculate the size to see if the body fits in the currect window
                Rectangle r = PBodyElement.Bounds;
                if(r.Height > Bounds.Height) // update maximum size
                    PBodyElement.MaximumWidth -= SystemInformation.VerticalScrollBarWidth;
                
                RecalculateLayout();
                AutoScrollMinSize = new Size(0, PBodyElement.Bounds.Height);
            }
            else 
            {
                // Without auto-scroll, the scroll extent is kept at 1 by 1 regardless of the
                // body's height.
                RecalculateLayout();
                AutoScrollMinSize = new Size(1, 1);
            }
        }
		
        protected override void OnVisibleChanged(EventArgs e) 
        {
            base.OnVisibleChanged(e);
            // Becoming visible reruns the full size logic, so the layout and scroll extent match
            // the current size.
            if(Visible) 
            {
                OnSizeChanged(e);
            }
        }
		
        protected override void OnPaint(System.Windows.Forms.PaintEventArgs e) 
        {
            // Rendering settings are reset on each paint, so the body draws with default smoothing
            // and system text hinting.
            e.Graphics.SmoothingMode = System.Drawing.Drawing2D.SmoothingMode.Default;
            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.SystemDefault;
            PBodyElement.OnPaint(e);
        }
		
        private void PaintParentBackground(Graphics MyGraphics, Rectangle MyRectangle) 
        {
            if (Parent != null) 
            {
                // Offset of this control's top-left corner in the parent's client coordinates.
                // Example: at (20, 30), the rectangle moves to (20, 30) and the Graphics is
                // shifted by (-20, -30), so the parent draws the part behind this control at this
                // control's origin.
                Point pt = Parent.PointToClient(PointToScreen(Point.Empty));
                POINT p = new POINT(pt.X, pt.Y);
                MyRectangle.Offset(p.x, p.y);
                PaintEventArgs pea = new PaintEventArgs(MyGraphics, MyRectangle);
                GraphicsState myGraphicsState = MyGraphics.Save();
                try 
                {
                    MyGraphics.TranslateTransform(-p.x, -p.y);
                    InvokePaintBackground(Parent, pea);
                    // The state is restored and saved again between the two calls so the second
                    // translation does not add to the first. The finally block restores the last
                    // saved state even if parent painting throws.
                    MyGraphics.Restore(myGraphicsState);
                    myGraphicsState = MyGraphics.Save();
                    MyGraphics.TranslateTransform(-p.x, -p.y);
                    InvokePaint(Parent, pea);
                }
                finally 
                {
                    MyGraphics.Restore(myGraphicsState);
                }
            }
        }
		
        protected override void OnPaintBackground(System.Windows.Forms.PaintEventArgs pevent) 
        {
            // Painting order: the parent's background and foreground come first, then the
            // ELShapeControlBase background image when the parent is one, and the body's own
            // background last, on top.
            PaintParentBackground(pevent.Graphics, new Rectangle(0, 0, ClientSize.Width + 1, ClientSize.Height + 1));

            // Paint the background of the parent control nicely.
            if (Parent != null)
            {
                ELShapeControlBase IlShapeControlBase;

                IlShapeControlBase = Parent as ELShapeControlBase;


                if (IlShapeControlBase != null)
                {
                    IlShapeControlBase.BackgroundImageStyle.Paint(pevent.Graphics, new Rectangle(0, 0, this.ClientSize.Width, this.ClientSize.Height), this.RightToLeft, pevent.ClipRectangle);
                }
            }

            PBodyElement.OnPaintBackground(pevent.Graphics);
        }
		
        protected override void WndProc(ref Message m) 
        {
            // Scroll bar and mouse wheel messages invalidate the whole client area before base
            // handling, so everything repaints at the new scroll offset.
            switch(m.Msg) 
            {
                case 0x114:	// WM_HSCROLL
                case 0x115: // WM_VSCROLL
                case 0x208: // WM_MOUSEWHEEL
                    Invalidate();
                    break;
            }
            base.WndProc(ref m);
        }
		
        protected override bool ProcessCmdKey(ref Message msg, Keys keyData) 
        {
            // Arrow, Page Up, Page Down, Home and End keys scroll the content. Returning true
            // marks them handled, so they are not processed any further.
            if (keyData == Keys.Down || keyData == Keys.Up || 
                keyData == Keys.Left || keyData == Keys.Right ||
                keyData == Keys.Next || keyData == Keys.Prior ||
                keyData == Keys.Home || keyData == Keys.End)
            {
                ProcessNavigationKey(keyData);
                return true;
            }
            return base.ProcessCmdKey(ref msg, keyData);
        }
		
		private void ProcessNavigationKey(System.Windows.Forms.Keys keyData)
		{
			// AutoScrollPosition reads back negative offsets but is set with positive ones, so the
			// current value is negated first. Example: scrolled 50 down, it reads (0, -50), which
			// becomes (0, 50), and Down then sets (0, 60).
			Point p = AutoScrollPosition;
			p.X = -p.X;
			p.Y = -p.Y;

			switch (keyData)
			{
				// Arrow keys move by 10 pixels and Page Up and Page Down by 40. Home goes to the
				// top-left, and End to the height of the scroll extent.
				case Keys.Down :
					p.Y += 10;
					break;
				case Keys.Up :
					p.Y -= 10;
					break;
				case Keys.Left :
					p.X -= 10;
					break;
				case Keys.Right :
					p.X += 10;
					break;
				case Keys.Home :
					p = Point.Empty; 
					break;
				case Keys.End :
					p.Y = AutoScrollMinSize.Height;
					break;
				case Keys.Next :
					p.Y += 40;
					break;
				case Keys.Prior :
					p.Y -= 40;
					break;
			}

			AutoScrollPosition = p;
		}

		protected override void OnMouseMove(MouseEventArgs e) 
		{
			Point p = new Point(e.X, e.Y);
			// Hit-tests against the body's element tree in client coordinates; the result is null
			// when no element is under the pointer.
			WindowlessControl c = PBodyElement.ControlFromPoint(p);
			
			// Work is done only when the pointer crosses into a different element; moves inside
			// the same element change nothing.
			if(!ReferenceEquals(PLastHoveredElement, c)) 
			{
				// Tooltips set for the previous link are removed before the new element is
				// entered.
				tipLink.RemoveAll();
				if(PLastHoveredElement != null) 
				{
					PLastHoveredElement.OnMouseLeave();
				}
				if(c != null) 
				{
					c.OnMouseEnter();
					if(c is AElement) 
					{
						OnLinkHover((AElement)c);
					}
				}
				PLastHoveredElement = c;
			}
            base.OnMouseMove (e);
        }

        protected override void OnMouseLeave(EventArgs e) 
        {
            // Leaving the control ends the hover on the tracked element and clears it, so a later
            // click raises no LinkClick until a new element is hovered.
            if(PLastHoveredElement != null) 
            {
                PLastHoveredElement.OnMouseLeave();
                PLastHoveredElement = null;
            }
            base.OnMouseLeave (e);
        }
        
        protected override void OnClick(EventArgs e) 
        {
            base.OnClick (e);
            // The link comes from the last mouse move, not from the click position. Nothing is
            // built when no handler is attached.
            if (PLastHoveredElement != null && PLastHoveredElement is AElement)
            {
                if (LinkClick != null)
                {
                    AElement element = (AElement) PLastHoveredElement;
                    LinkClickEventArgs arg = new LinkClickEventArgs(element.HRef);
                    LinkClick(this, arg);
                }
            }
        }
        
        //********************************************
        #endregion

        //********************************************
        public void ParseElements() 
        {
            // Old elements are removed before parsing, so the new Text replaces the tree rather
            // than extending it. Parse errors are rethrown to the caller, and the Text setter
            // swallows them.
            PBodyElement.RemoveAllElements();
            HtmlParser parser = new HtmlParser();
            try 
            {
                parser.LoadXml(Text, PBodyElement);
                // Calling OnSizeChanged with null redoes the layout and scroll extent, and Refresh
                // then repaints at once.
                OnSizeChanged(null);	//Recalculate the layout
                Refresh();				//Refresh the Window
            }
            catch (Exception e) 
            {
                throw e;
            }
        }

        //********************************************

        internal virtual void OnLinkHover(AElement link) 
        {
            // The hint is set on the whole control, and OnMouseMove clears it when the pointer
            // moves to another element.
            tipLink.SetToolTip(this, link.ToolTipHint);
            if(LinkHover != null) 
            {
                LinkHover(link);
            }
        }
		
		internal void RecalculateLayout() 
        {
            RecalculateLayout(false);
		}
		
		internal void RecalculateLayout(bool measureOnly) 
        {
            // Empty Text leaves the body without elements, and laying it out would fail.
			if (PBodyElement.Container.Components.Count > 0)
			{
				// A fresh Graphics for this control is used for measuring and is disposed after
				// each layout.
				using (Graphics graphics = this.CreateGraphics())
				{
					PBodyElement.CalculateLayout(graphics, measureOnly);
				}
			}
		}

        private void PBackgroundStyle_StyleChanged(object sender, EventArgs e) 
        {
            // Layout and repaint are redone after any change of the background style, and likewise
            // in the font and right-to-left handlers below.
            RecalculateLayout();
            Invalidate();
        }
		
        private void InnerRichLabel_FontChanged(object sender, EventArgs e) 
        {
            // The body element takes the new font before the layout is redone, so measuring uses
            // it.
            PBodyElement.Font = Font;
            RecalculateLayout();
            Invalidate();
        }
		
        protected override void OnRightToLeftChanged(EventArgs e) 
        {
            base.OnRightToLeftChanged (e);

            this.RecalculateLayout();
            this.Invalidate();
        }

    }
}
