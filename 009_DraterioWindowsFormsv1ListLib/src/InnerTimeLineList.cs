using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.Runtime.InteropServices;
using System.Windows.Forms;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// Represents an inner list that displays timeline items in its rows. Each item is displayed within and across rows based on its start and end times. 
    /// </summary>
    [ToolboxItem( false )]
    public class InnerTimeLineList : KScrollControlBase
    {
        #region Win32 API

        [DllImport( "user32.dll" )]
        private static extern int MapWindowPoints( IntPtr hWndFrom , IntPtr hWndTo , [In, Out] POINT pt , int cPoints );

        [ StructLayout( LayoutKind.Sequential ) ]
        private class POINT
        {
            public int x;
            public int y;

            public POINT()
            {
            }

            public POINT( int x , int y )
            {
                this.x = x;
                this.y = y;
            }
        }

        #endregion

        #region Events

        /// <summary>
        /// Occurs when any value has been changed.
        /// </summary>
        public event EventHandler ValuesChanged;

        #endregion

        #region Public Properties

        /// <summary>
        /// Indicates the Style of the Caption area.
        /// </summary>
        [Description( "Indicates the Style of the Caption area.")]
        [Category( "Appearance" )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
        public LLTimeLineListCaptionStyle CaptionAreaStyle
        {
            get
            {
                return PCaptionAreaStyle;
            }
            set
            {
                PCaptionAreaStyle = value;
                // A replaced style is pointed at this control before the refresh.
                this.PCaptionAreaStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// Determines wether the CaptionStyle property should be serialized
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeCaptionStyle()
        {
            return !PCaptionAreaStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the Style of the Header area.
        /// </summary>
        [Description( "Indicates the Style of the Header area.")]
        [Category( "Appearance" )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
        public LLTimeLineListHeaderStyle HeaderAreaStyle
        {
            get
            {
                return PHeaderAreaStyle;
            }
            set
            {
                PHeaderAreaStyle = value;
                this.PHeaderAreaStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// Determines wether the HeaderStyle property should be serialized
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeHeaderStyle()
        {
            return !PHeaderAreaStyle.IsDefault;
        }

        /// <summary>
        /// Indicates the Style of the Item.
        /// </summary>
        [Description( "Indicates the Style of the Item.")]
        [Category( "Appearance" )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
        public LLTimeLineListItemStyle ItemStyle
        {
            get
            {
                return PItemStyle;
            }
            set
            {
                PItemStyle = value;
                this.PItemStyle.Parent = this;
                DoRefresh();
            }
        }

        /// <summary>
        /// Determines wether the ItemStyle property should be serialized
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeItemStyle()
        {
            return !PItemStyle.IsDefault;
        }

        /// <summary>
        /// Indicates a Collection of LLTimeLineListItems.
        /// </summary>
        [Description("Indicates a Collection of LLTimeLineListItems.")]
		[Category("Data")]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
		public LLTimeLineListItemCollection Items
		{
			get
			{
				return PItems;
			}
		}

        /// <summary>
        /// Determines wether the Items property should be serialized
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeItems()
        {
            // An empty item list is not written by the designer.
            return PItems.Count == 0 ? false : true;
        }

        /// <summary>
        /// Indicates a Collection of LLTimeLineListItems.
        /// </summary>
        [Description( "Indicates a Collection of LLTimeLineListItems.")]
		[Category("Data")]
        [Browsable( false )]
		public LLTimeLineListItemCollection SelectedItems
		{
			get
			{
				return PSelectedItems;
			}
		}

        /// <summary>
        /// Resets the Items property to its default value. 
        /// </summary>
        public void ResetItems()
        {
            // Clears only Items; SelectedItems is not touched here.
            this.Items.Clear();
        }

        /// <summary>
        /// Indicates the IntervalLineColor of the Caption.
        /// </summary>
        [Description( "Indicates the IntervalLineColor of the Caption.")]
        [Category( "Appearance" )]
        [DesignerSerializationVisibility( DesignerSerializationVisibility.Content )]
        public Color IntervalLineColor
        {
            get
            {
                return PIntervalLineColor;
            }
            set
            {
                PIntervalLineColor = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Determines wether the IntervalLineColor property should be serialized
        /// </summary>
        /// <returns></returns>
        public bool ShouldSerializeIntervalLineColor()
        {
            // The default colour is SystemColors.ControlText, which matches
            // ResetIntervalLineColor.
            return PIntervalLineColor != SystemColors.ControlText;
        }

        /// <summary>
        /// Resets the IntervalLineColor property to its default value. 
        /// </summary>
        public void ResetIntervalLineColor()
        {
            IntervalLineColor = SystemColors.ControlText;
        }

        /// <summary>
        /// Indicates the DashStyle of the IntervalLine.
        /// </summary>
        [Description( "Indicates the DashStyle of the IntervalLine.")]
        [Category( "Appearance" )]
        [DefaultValue( DashStyle.Dot )]
        public DashStyle IntervalLineDashStyle
        {
            get
            {
                return PIntervalLineDashStyle;
            }
            set
            {
                PIntervalLineDashStyle = value;
                DoRefresh();
            }
        }
        
        /// <summary>
        /// Indicates the Visibility of the Interval Line.
        /// </summary>
        [Description( "Indicates the Visibility of the Interval Line.")]
        [Category( "Behavior" )]
        [DefaultValue( true )]
        public bool IntervalLineVisible
        {
            get
            {
                return PIntervalLineVisible;
            }
            set
            {
                PIntervalLineVisible = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the interval of line to be drawn.
        /// </summary>
        [Description( "Indicates the interval of line to be drawn.")]
        [Category( "Appearance" )]
        [DefaultValue( 5 )]
        public int LinePerInterval
        {
            get
            {
                return PLinePerInterval;
            }
            set
            {
                PLinePerInterval = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates whether multi selection of items is allowed.
        /// </summary>
        [Description( "Indicates whether multi selection of items is allowed.")]
        [Category( "Behavior" )]
        [DefaultValue( true )]
        public bool AllowMultiSelect
        {
            get
            {
                return PAllowMultiSelect;
            }
            set
            {
                PAllowMultiSelect = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates whether reordering of items is allowed.
        /// </summary>
        [Description( "Indicates whether reordering of items is allowed.")]
        [Category( "Behavior" )]
        [DefaultValue( false )]
        public bool AllowReOrder
        {
            get
            {
                return PAllowReOrder;
            }
            set
            {
                PAllowReOrder = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates height of each item Row.
        /// </summary>
        [Description( "Indicates height of each item Row.")]
        [Category( "Behavior" )]
        [DefaultValue( 24 )]
        public int RowHeight
        {
            get
            {
                return PRowHeight;
            }
            set
            {
                PRowHeight = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the metric type to be used.
        /// </summary>
        [Description( "Indicates the metric type to be used." )]
        [Category( "Behavior" )]
        [DefaultValue( TimeLineListMetric.Second )]
        public TimeLineListMetric Metric
        {
            get
            {
                return PMetric;
            }
            set
            {
                PMetric = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the StartDate.
        /// </summary>
        [Description( "Indicates the StartDate.")]
        [Category( "Data" )]
        public DateTime StartDate
        {
            get
            {
                return PStartDate;
            }
            set
            {
                PStartDate = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the EndDate.
        /// </summary>
        [Description( "Indicates the EndDate.")]
        [Category( "Data" )]
        public DateTime EndDate
        {
            get
            {
                return PEndDate;
            }
            set
            {
                PEndDate = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the ImageList to be used by the Items.
        /// </summary>
        [Description( "Indicates the ImageList to be used by the Items."), DefaultValue( ( string )null )]
        [Category( "Appearance" )]
        public ImageList ImageList
        {
            get
            {
                return PImageList;
            }
            set
            {
                PImageList = value;
                DoRefresh();
            }
        }
        
        /// <summary>
        /// Indicates the Text top be shown in Header on top of Caption area.
        /// </summary>
        [Description( "Indicates the Text top be shown in Header on top of Caption area.")]
        [Category( "Appearance" )]
        [Localizable( true )]
        [DefaultValue( "Items" )]
        public string CaptionHeaderText
        {
            get
            {
                return PCaptionHeaderText;
            }
            set
            {
                PCaptionHeaderText = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the Width of Interval in Pixels.
        /// </summary>
        [Description( "Indicates the Width of Interval in Pixels.")]
        [Category( "Appearance" )]
        [DefaultValue( 10 )]
        public int IntervalWidth
        {
            get
            {
                return PIntervalWidth;
            }
            set
            {
                PIntervalWidth = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the minimum interval value the items can be.
        /// </summary>
        [Description( "Indicates the minimum interval value the items can be." )]
        [Category( "Behavior" )]
        [DefaultValue( 1 )]
        public int ItemMinInterval
        {
            get
            {
                return PItemMinInterval;
            }
            set
            {
                PItemMinInterval = value;
                DoRefresh();
            }
        }

        /// <summary>
        /// Indicates the maximum interval value the items can be, 0 means there is no limit. 
        /// </summary>
        [Description( "Indicates the maximum interval value the items can be, 0 means there is no limit." )]
        [Category( "Behavior" )]
        [DefaultValue( 0 )]
        public int ItemMaxInterval
        {
            get
            {
                return PItemMaxInterval;
            }
            set
            {
                PItemMaxInterval = value;
                DoRefresh();
            }
        }

        #endregion

        #region Public Variables

        /// <summary>
        /// Holds the Style of the Caption area.
        /// </summary>
        protected LLTimeLineListCaptionStyle PCaptionAreaStyle = new LLTimeLineListCaptionStyle();
        /// <summary>
        /// Holds the Style of the Item.
        /// </summary>
        protected LLTimeLineListItemStyle PItemStyle = new LLTimeLineListItemStyle();
        /// <summary>
        /// Holds the Style of the Header area.
        /// </summary>
        protected LLTimeLineListHeaderStyle PHeaderAreaStyle = new LLTimeLineListHeaderStyle();

        /// <summary>
        /// Holds the StartDate.
        /// </summary>
        protected DateTime PStartDate = DateTime.Now.Date;
        /// <summary>
        /// Holds the EndDate.
        /// </summary>
        protected DateTime PEndDate = DateTime.Now.Date.AddMinutes( 3 );
        /// <summary>
        /// Holds the Visibility of the Interval Line.
        /// </summary>
        protected bool PIntervalLineVisible = true;
        /// <summary>
        /// Holds the IntervalLineColor of the Caption.
        /// </summary>
        protected Color PIntervalLineColor = SystemColors.ControlText;
        /// <summary>
        /// Holds the DashStyle of the IntervalLine.
        /// </summary>
        protected DashStyle PIntervalLineDashStyle = DashStyle.Dot;
        /// <summary>
        /// Holds the interval of line to be drawn.
        /// </summary>
        protected int PLinePerInterval = 5;
        /// <summary>
        /// Holds whether multi selection of items is allowed.
        /// </summary>
        protected bool PAllowMultiSelect = true;
        /// <summary>
        /// Holds whether reordering of items is allowed.
        /// </summary>
        protected bool PAllowReOrder = false;
        /// <summary>
        /// Holds height of each item Row.
        /// </summary>
        protected int PRowHeight = 24;
        /// <summary>
        /// Holds the metric type to be used.
        /// </summary> 
        protected TimeLineListMetric PMetric;
        /// <summary>
        /// Holds the ImageList to be used by the Items.
        /// </summary>
        protected ImageList PImageList;
        /// <summary>
        /// Holds the Text top be shown in Header on top of Caption area.
        /// </summary>
        protected string PCaptionHeaderText = "Items";
        /// <summary>
        /// Holds the Width of Interval in Pixels.
        /// </summary>
        protected int PIntervalWidth = 10;
        /// <summary>
        /// Holds the minimum interval value the items can be.
        /// </summary>
        protected int PItemMinInterval = 1;
        /// <summary>
        /// Holds the maximum interval value the items can be, 0 means there is no limit. 
        /// </summary>
        protected int PItemMaxInterval;

		/// <summary>
		/// Holds a Collection of LLTimeLineListItems.
		/// </summary>
		protected LLTimeLineListItemCollection PItems;
        /// <summary>
        /// Holds the Collection of selected LLTimeLineListItems.
        /// </summary>
        protected LLTimeLineListItemCollection PSelectedItems;

        #endregion

        #region Private Variables

        /// <summary>
        /// Holds the side where mouse is down.
        /// </summary>
        private TimeLineListMouseDownSide MyMouseDownSide = TimeLineListMouseDownSide.Middle;

		/// <summary>
        /// Holds the MouseDownPoint of the list items.
		/// </summary>
        private Point MyMouseDownPoint = Point.Empty;
		/// <summary>
        /// Holds the Rectangle of the Caption area.
		/// </summary>
        private Rectangle MyCaptionRectangle = Rectangle.Empty;
        /// <summary>
        /// Holds the Rectangle of the Header area.
        /// </summary>
        private Rectangle MyHeaderRectangle = Rectangle.Empty;
        /// <summary>
        /// Holds the MouseDownItem of the list items.
        /// </summary>
        private LLTimeLineListItem MyMouseDownItem;
        /// <summary>
        /// Holds the Total Width.
        /// </summary>
        private double MyTotalWidth = 0;

        #endregion

        #region Constructor

        /// <summary>
        /// Creates an instance of InnerTimeLineList
        /// </summary>
        public InnerTimeLineList()
        {
            // Both collections are bound to this control. SelectedItems is a separate collection
            // from Items.
            this.PItems = new LLTimeLineListItemCollection( this );
            this.PSelectedItems = new LLTimeLineListItemCollection( this );
            // Each style is told its owner. The property setters do the same when a style is
            // replaced.
            this.PCaptionAreaStyle.Parent = this;
            this.PHeaderAreaStyle.Parent = this;
            this.PItemStyle.Parent = this;
        }

        #endregion

        #region Overrided Methods and On Methods

        /// <summary>
        /// Paints the Background of the owner control.
        /// </summary>
        /// <param name="MyGraphics"></param>
        /// <param name="MyRectangle"></param>
        private void PaintParentBackground( Graphics MyGraphics , Rectangle MyRectangle )
        {
            if ( base.Parent != null )
            {
                // Maps this control's origin into the parent's client coordinates, so the parent
                // can paint the area that lies under this control. (The managed form of
                // MapWindowPoints(Handle, Parent.Handle), which Mono does not have.)
                Point MyOffset = this.Parent.PointToClient( this.PointToScreen( Point.Empty ) );
                POINT pt = new POINT( MyOffset.X , MyOffset.Y );
                // The clip rectangle is moved into parent coordinates because the parent paints in
                // its own coordinate space.
                MyRectangle.Offset( pt.x , pt.y );
                PaintEventArgs eNew = new PaintEventArgs( MyGraphics , MyRectangle );
                GraphicsState MyState = MyGraphics.Save();
                try
                {
                    // Undoing the offset on the Graphics lets the parent's drawing land back at
                    // this control's origin.
                    MyGraphics.TranslateTransform( ( float )( -pt.x ) , ( float )( -pt.y ) );
                    base.InvokePaintBackground( base.Parent , eNew );
                    MyGraphics.Restore( MyState );
                    // The state is restored and saved again between background and foreground, so
                    // whatever the parent's background painting leaves on the Graphics does not
                    // reach its Paint pass. The same offset is then applied again.
                    MyState = MyGraphics.Save();
                    MyGraphics.TranslateTransform( -(float)pt.x , -(float)pt.y );
                    base.InvokePaint( base.Parent , eNew );
                }
                finally
                {
                    // Runs even if the parent's painting throws, so this control never draws with
                    // the parent's transform still applied.
                    MyGraphics.Restore( MyState );
                }
            }
        } 

        /// <summary>
        /// Override the PaintBackground to draw rectangle depending on Style.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaintBackground( PaintEventArgs e )
        {
            // reset the Rectangles 
            this.MyCaptionRectangle = Rectangle.Empty;
            // Both rectangles are cleared first, and the header is computed while the caption
            // rectangle is still empty. So the header starts at the caption's empty Right (0) and
            // spans the full container width.
            this.MyHeaderRectangle = Rectangle.Empty;

            // Calculate the position of the header Rectangle
            if ( this.PHeaderAreaStyle.Visible )
            {
                // base the position on the caption Rectangle.
                this.MyHeaderRectangle = new Rectangle( this.MyCaptionRectangle.Right , this.ContainerRectangle.Top , this.ContainerRectangle.Width , this.PHeaderAreaStyle.Height );
                // adjust it for RTL
                if ( base.RightToLeft == RightToLeft.Yes )
                {
                    this.MyHeaderRectangle.X = this.ContainerRectangle.Right - this.MyHeaderRectangle.Width;
                }
            }

            // Calculate the position of the caption Rectangle
            if ( this.PCaptionAreaStyle.Visible )
            {
                // the position is relative to the header Rectangle
                this.MyCaptionRectangle = new Rectangle( this.ContainerRectangle.Left , this.MyHeaderRectangle.Bottom , this.PCaptionAreaStyle.Width , this.ContainerRectangle.Height );
                // adjust it for RTL
                if ( base.RightToLeft == RightToLeft.Yes )
                {
                    this.MyCaptionRectangle.X = this.ContainerRectangle.Right - this.PCaptionAreaStyle.Width;
                }
            }

            // Span measured in whole metric units. With the defaults (three minutes, Second
            // metric) this gives 180 intervals, and at an IntervalWidth of 10 that is 1800 pixels
            // of timeline.
            TimeSpan s = this.PEndDate.Subtract( this.PStartDate );
            this.MyTotalWidth = 0;
            Size UpdateSize = Size.Empty;
            switch ( this.PMetric )
            {
                case TimeLineListMetric.Second:
                    this.MyTotalWidth = s.TotalSeconds;
                    break;
                case TimeLineListMetric.Minute:
                    this.MyTotalWidth = s.TotalMinutes;
                    break;
                case TimeLineListMetric.Hour:
                    this.MyTotalWidth = s.TotalHours;
                    break;
                case TimeLineListMetric.Day:
                    this.MyTotalWidth = s.TotalDays;
                    break;
            }

            // The timeline is compared with the space left beside the caption. Example: 1800 px of
            // timeline in a 600 px container with a 150 px caption overflows by 1350 px, and the
            // control width is added on top of that to form the scroll maximum.
            if ( ( this.MyTotalWidth * this.PIntervalWidth ) > ( this.ContainerRectangle.Width - this.MyCaptionRectangle.Width ) )
            {
                UpdateSize.Width = Convert.ToInt32( Math.Round( ( this.MyTotalWidth * this.PIntervalWidth ) - ( this.ClientRectangle.Width - this.MyCaptionRectangle.Width ) ) ) + base.Width;
            }
            else
            {
                // Zero means no horizontal scrolling; NeedHorizontalScrollBar then hides the bar.
                UpdateSize.Width = 0;
            }
            // Rows overflow when their total height exceeds the space below the header. The
            // maximum allows one extra row beyond the item count.
            if ( this.ContainerRectangle.Height - this.MyHeaderRectangle.Height < ( this.PRowHeight * this.PItems.Count ) )
            {
                UpdateSize.Height = ( this.PRowHeight * ( this.PItems.Count + 1 ) ) - ( this.ClientRectangle.Height - this.MyHeaderRectangle.Height ) + base.Height;
            }
            else
            {
                // Zero means no vertical scroll bar.
                UpdateSize.Height = 0;
            }

            // Set the LargeChange value
            this.HorizontalLargeChange = this.Width;
            this.VerticalLargeChange = this.Height;

            // Also decides which scroll bars are shown. This must run before painting, because
            // OnPaint reads the scroll values that depend on these maxima.
            this.AutoScrollMinSize = UpdateSize;

            // Paint the Background of the owner control.
            this.PaintParentBackground( e.Graphics , e.ClipRectangle );
            if ( this.Parent != null )
            {
                KPanelControlBase MyPanel = this.Parent as KPanelControlBase;
                if ( MyPanel != null )
                {
                    MyPanel.ContainerStyle.BackgroundImageStyle.Paint( e.Graphics , this.ContainerRectangle , base.RightToLeft , e.ClipRectangle );
                }
            }

            if ( this.PHeaderAreaStyle.Visible )
            {
                // The Office schemes are used only when the style does not ask to paint everything
                // itself. The same rule is used for the caption and for the items.
                if ( this.PHeaderAreaStyle.VisualStyle == ControlVisualStyles.Office2007 && this.PHeaderAreaStyle.BackgroundStyle.PaintType != PaintTypes.All )
                {
                    PHeaderAreaStyle.BackgroundStyle.PaintOffice2007Background(
                        e.Graphics ,
                        this.MyHeaderRectangle ,
                        PHeaderAreaStyle.Office2007Scheme ,
                        Office2007BackgroundItem.Bar ,
                        ControlStates.Normal );
                }
                else if ( this.PHeaderAreaStyle.VisualStyle == ControlVisualStyles.Office2003 && this.PHeaderAreaStyle.BackgroundStyle.PaintType != PaintTypes.All )
                {
                    PHeaderAreaStyle.BackgroundStyle.PaintOffice2003(
                        e.Graphics ,
                        this.MyHeaderRectangle ,
                        PHeaderAreaStyle.Office2003Scheme ,
                        ControlStates.Normal );
                }
                else
                {
                    this.PHeaderAreaStyle.BackgroundStyle.Paint( e.Graphics , this.MyHeaderRectangle );
                }
            }
            // Paint the caption area
            if ( this.PCaptionAreaStyle.Visible )
            {
                if ( this.PCaptionAreaStyle.VisualStyle == ControlVisualStyles.Office2007 && this.PCaptionAreaStyle.BackgroundStyle.PaintType != PaintTypes.All )
                {
                    PCaptionAreaStyle.BackgroundStyle.PaintOffice2007Background(
                        e.Graphics ,
                        this.MyCaptionRectangle ,
                        PCaptionAreaStyle.Office2007Scheme ,
                        Office2007BackgroundItem.Item ,
                        ControlStates.Normal );
                }
                else if ( this.PCaptionAreaStyle.VisualStyle == ControlVisualStyles.Office2003 && this.PCaptionAreaStyle.BackgroundStyle.PaintType != PaintTypes.All )
                {
                    PCaptionAreaStyle.BackgroundStyle.PaintOffice2003(
                        e.Graphics ,
                        this.MyCaptionRectangle ,
                        PCaptionAreaStyle.Office2003Scheme ,
                        ControlStates.Normal );
                }
                else
                {
                    this.PCaptionAreaStyle.BackgroundStyle.Paint( e.Graphics , this.MyCaptionRectangle );
                }
                this.PCaptionAreaStyle.BackgroundImageStyle.Paint( e.Graphics , this.MyCaptionRectangle , base.RightToLeft , e.ClipRectangle );
                // paint the text
                if ( this.PHeaderAreaStyle.Visible )
                {
                    Rectangle MyHeaderAndCaptionRectangle =
                        new Rectangle(
                        MyCaptionRectangle.Left ,
                        MyHeaderRectangle.Top ,
                        MyCaptionRectangle.Width ,
                        MyHeaderRectangle.Height );

                    this.PHeaderAreaStyle.TextStyle.PaintWithText(
                        e.Graphics ,
                        MyHeaderAndCaptionRectangle ,
                        base.RightToLeft ,
                        this.PCaptionHeaderText );
                }
            }
        }

        /// <summary>
        /// Override the OnPaint to draw ItemDate
        /// </summary>
        /// <param name="e"></param>
        protected override void OnPaint( PaintEventArgs e )
        {
            // calculate used Rectangles
            Rectangle UpdateRectangle = this.ContainerRectangle;
            // The area where item bars live: below the header, with the caption width taken off.
            // It moves right past the caption only in left-to-right layout, because in
            // right-to-left the caption sits on the right.
            Rectangle spreadsheetRectangle = new Rectangle(
                UpdateRectangle.Left ,
                this.MyHeaderRectangle.Bottom ,
                this.ContainerRectangle.Width -
                ( this.MyCaptionRectangle.Width ) ,
                this.ContainerRectangle.Height -
                ( this.MyHeaderRectangle.Height ) );

            if ( base.RightToLeft != RightToLeft.Yes )
            {
                spreadsheetRectangle.X += this.MyCaptionRectangle.Width;
            }

            // calculate the used Rectangles
            Rectangle MyHeaderRectangleNew = new Rectangle(
                this.ContainerRectangle.Left ,
                this.MyHeaderRectangle.Top ,
                this.MyHeaderRectangle.Width - this.MyCaptionRectangle.Width ,
                this.MyHeaderRectangle.Height );
            if ( base.RightToLeft != RightToLeft.Yes )
            {
                MyHeaderRectangleNew.X += this.MyCaptionRectangle.Width;
            }

            // Prepare the pen to be used to draw the interval lines
            Pen TickPen = new Pen( this.PHeaderAreaStyle.IntervalTickColor );
            TickPen.DashStyle = this.PHeaderAreaStyle.IntervalTickDashStyle;
            Pen MyIntervalPen = new Pen( this.PIntervalLineColor );
            MyIntervalPen.DashStyle = this.PIntervalLineDashStyle;


            // draw the interval lines

            // calculate the first interval and drow from.
            int StartInterval = Convert.ToInt32( Math.Truncate( Convert.ToDouble( this.m_hScrollBar.Value ) / ( this.PIntervalWidth ) ) );

            // calculate the end interval.
            int EndInterval = Convert.ToInt32( Math.Ceiling( Convert.ToDouble( this.m_hScrollBar.Value + MyHeaderRectangleNew.Width ) / ( this.PIntervalWidth ) ) );

            // The range is clamped so no ticks or labels are drawn past EndDate.
            if ( EndInterval > this.MyTotalWidth )
            {
                EndInterval = Convert.ToInt32( this.MyTotalWidth );
            }

            for ( int i = StartInterval ; i <= EndInterval ; i++ )
            {
                int InvervalXPosition = 0;
                // calculate the X position of this interval
                if ( base.RightToLeft == RightToLeft.Yes )
                {
                    // In right-to-left layout, intervals count leftward from the right edge and
                    // scrolling shifts them right.
                    InvervalXPosition = MyHeaderRectangleNew.Right - ( i * this.PIntervalWidth ) + this.m_hScrollBar.Value;
                }
                else //NOT RTL
                {
                    InvervalXPosition = MyHeaderRectangleNew.X + ( i * this.PIntervalWidth ) - this.m_hScrollBar.Value;
                }

                // check if tick is visible
                if ( ( ( ( base.RightToLeft == RightToLeft.No ) && ( InvervalXPosition >= spreadsheetRectangle.X ) ) || ( ( base.RightToLeft == RightToLeft.Yes ) && ( InvervalXPosition <= spreadsheetRectangle.Right ) ) ) )
                {
                    // TickPerInterval must not be zero, or the modulo throws
                    // DivideByZeroException. The same applies to TextPerInterval below.
                    if ( ( i ) % ( this.PHeaderAreaStyle.TickPerInterval ) == 0 )
                    {
                        e.Graphics.DrawLine(
                            TickPen ,
                            new Point( InvervalXPosition , this.MyHeaderRectangle.Bottom - 1 ) ,
                            new Point( InvervalXPosition , this.MyHeaderRectangle.Bottom - this.PHeaderAreaStyle.TickHeight - 1 ) );
                    }
                }
                // Labels are not subject to the visibility test above, so a label centred near the
                // caption edge can still be drawn there.
                if ( ( i ) % ( this.PHeaderAreaStyle.TextPerInterval ) == 0 )
                {
                    // Converts the interval number back into elapsed time in the current metric,
                    // for the label.
                    TimeSpan s = TimeSpan.Zero;
                    switch ( this.PMetric )
                    {
                        case TimeLineListMetric.Second :
                            s = TimeSpan.FromSeconds( i );
                            break;
                        case TimeLineListMetric.Minute :
                            s = TimeSpan.FromMinutes( i );
                            break;
                        case TimeLineListMetric.Hour :
                            s = TimeSpan.FromHours( i );
                            break;
                        case TimeLineListMetric.Day :
                            s = TimeSpan.FromDays( i );
                            break;
                    }

                    // draw the text of the time
                    int XPosition = this.PIntervalWidth * this.PHeaderAreaStyle.TextPerInterval;
                    Rectangle TextRectangle = new Rectangle(
                        InvervalXPosition - ( ( XPosition ) / 2 ) ,
                        this.MyHeaderRectangle.Top ,
                        XPosition ,
                        this.MyHeaderRectangle.Height - this.PHeaderAreaStyle.TickHeight );
                    this.PHeaderAreaStyle.TextStyle.PaintWithText(
                        e.Graphics ,
                        TextRectangle ,
                        base.RightToLeft ,
                        PStartDate.Add( s ).ToString( this.PHeaderAreaStyle.TextFormat ) );

                    // draw the INTERVAL tick
                    if ( ( ( base.RightToLeft == RightToLeft.No ) && ( InvervalXPosition >= spreadsheetRectangle.X ) ) || ( ( base.RightToLeft == RightToLeft.Yes ) && ( InvervalXPosition <= spreadsheetRectangle.Right ) ) )
                    {
                        // The full-height interval line is drawn only at labelled intervals, not
                        // at every tick.
                        e.Graphics.DrawLine(
                            MyIntervalPen ,
                            new Point( InvervalXPosition , spreadsheetRectangle.Top ) ,
                            new Point( InvervalXPosition , spreadsheetRectangle.Bottom ) );
                    }
                }


            }

            // dispose of the pens
            TickPen.Dispose();
            MyIntervalPen.Dispose();


            #region Paint Items

            // Calculate the index of the first and last visible item
            int StartIndex = Convert.ToInt32( Math.Truncate( Convert.ToDouble( this.m_vScrollBar.Value ) / this.PRowHeight ) );
            int EndIndex = Convert.ToInt32( Math.Ceiling( Convert.ToDouble( this.m_vScrollBar.Value + spreadsheetRectangle.Height ) / this.PRowHeight ) );

            if ( EndIndex >= PItems.Count )
            {
                EndIndex = PItems.Count - 1;
            }

            // Calculate the first item Y position
            int ItemYPosition = this.MyHeaderRectangle.Bottom + ( StartIndex * this.PRowHeight );

            // loop thru the visible items and paint them
            for ( int i = StartIndex ; i <= EndIndex ; i++ )
            {
                // retrieve the LLTimeLineListItem
                LLTimeLineListItem TimeLineListItem = PItems[ i ];

                // to be sure that the captionRectangle is set to the CaptionRectangle, otherwise the captionRectangle will be the Absolute Rectangle that appear in the Bounds property
                if ( this.PCaptionAreaStyle.Visible )
                {
                    // The caption row follows the item's row but stays in the fixed caption
                    // column.
                    Rectangle ItemCaptionRectangle = new Rectangle( this.MyCaptionRectangle.Left , ItemYPosition - this.m_vScrollBar.Value , this.MyCaptionRectangle.Width , this.PRowHeight );

                    // set clip
                    e.Graphics.SetClip( this.MyCaptionRectangle );
                    // paint the caption
                    RelationItemsRectangles RIRectangles = this.PCaptionAreaStyle.TextStyle.CalculateTextImageItemRectangle(
                        e.Graphics ,
                        TimeLineListItem.Text ,
                        ( ( PImageList == null || ( TimeLineListItem.ImageIndex <= -1 && TimeLineListItem.ImageKey.Trim() == string.Empty ) ) ? Size.Empty : PImageList.ImageSize ) ,
                        ItemCaptionRectangle ,
                        base.RightToLeft ,
                        this.PCaptionAreaStyle.ImageStyle.ImageAlign );
                    // paint the image if visible
                    if ( this.PImageList != null && RIRectangles.ImageRectangle.Width > 0 )
                    {
                        // The shared image style is cloned so that setting the item's image does
                        // not change it. The clone is disposed right after use.
                        ForegroundImageStyle MyImageStyle = ( ForegroundImageStyle )this.PCaptionAreaStyle.ImageStyle.Clone();
                        // A matching ImageKey takes precedence over ImageIndex.
                        if ( PImageList.Images.ContainsKey( TimeLineListItem.ImageKey ) )
                        {
                            MyImageStyle.Image = PImageList.Images[ TimeLineListItem.ImageKey ];
                        }
                        else
                        {
                            MyImageStyle.Image = PImageList.Images[ TimeLineListItem.ImageIndex ];
                        }
                        MyImageStyle.Paint( e.Graphics , RIRectangles.ImageRectangle , base.RightToLeft );
                        MyImageStyle.Dispose();
                    }

                    // paint the caption text
                    this.PCaptionAreaStyle.TextStyle.PaintWithText( e.Graphics , RIRectangles.TextRectangle , base.RightToLeft , TimeLineListItem.Text );
                    // reset clip
                    e.Graphics.ResetClip();
                }

                // set the clip 
                e.Graphics.SetClip( spreadsheetRectangle );

                // calculate the Rectangle of the item and test if the Rectanlge intersects with the spreadsheetRectangle
                Rectangle UpdateItemRectangle = this.GetItemRectangle( TimeLineListItem , this.MyHeaderRectangle , MyCaptionRectangle );
                // Zero-length items have no width and are skipped.
                if ( UpdateItemRectangle.Width > 0 )
                {
                    // paint the background according to the VisualStyle of the list
                    // Calculate the PathRectangle
                    ControlStates CurrentState = TimeLineListItem.Selected ? ControlStates.Selected : ControlStates.Normal;
                    GraphicsPath MyPath = this.PItemStyle.BorderStyle.GetGraphicsPath( UpdateItemRectangle );
                    if ( this.PItemStyle.VisualStyle == ControlVisualStyles.Office2007 && this.PItemStyle.BackgroundStyle.PaintType != PaintTypes.All )
                    {
                        PItemStyle.BackgroundStyle.PaintOffice2007BackgroundPath(
                            e.Graphics ,
                            UpdateItemRectangle ,
                            MyPath ,
                            PItemStyle.Office2007Scheme ,
                            Office2007BackgroundItem.Bar ,
                            CurrentState ,
                            this.PItemStyle.BorderStyle.BorderType == BorderTypes.Rounded );
                    }
                    else if ( this.PItemStyle.VisualStyle == ControlVisualStyles.Office2003 && this.PItemStyle.BackgroundStyle.PaintType != PaintTypes.All )
                    {
                        PItemStyle.BackgroundStyle.PaintOffice2003Path(
                            e.Graphics ,
                            UpdateItemRectangle ,
                            MyPath ,
                            PItemStyle.Office2003Scheme ,
                            CurrentState ,
                            this.PItemStyle.BorderStyle.BorderType == BorderTypes.Rounded );
                    }
                    else if ( CurrentState == ControlStates.Selected )
                    {
                        // The selected state is applied to a clone, so the shared background style
                        // stays unchanged for unselected items.
                        PaintStyle UpdatedPaintStyle = ( PaintStyle )this.PItemStyle.BackgroundStyle.Clone();
                        this.PItemStyle.StateStyles.SelectedStyle.UpdatePaintStyle( UpdatedPaintStyle );
                        UpdatedPaintStyle.PaintPath(
                            e.Graphics ,
                            MyPath ,
                            UpdateItemRectangle ,
                            this.PItemStyle.BorderStyle.BorderType == BorderTypes.Rounded );
                        UpdatedPaintStyle.Dispose();
                    }
                    else
                    {
                        this.PItemStyle.BackgroundStyle.PaintPath(
                            e.Graphics ,
                            MyPath ,
                            UpdateItemRectangle ,
                            this.PItemStyle.BorderStyle.BorderType == BorderTypes.Rounded );
                    }

                    // Now paint the Text and the Image;
                    Rectangle UpdatedTextRectangle = Rectangle.Empty;
                    Rectangle UpdatedImageRectangle = Rectangle.Empty;
                    // With text and image both visible, the item style splits the bar between
                    // them. When only one is visible, that one gets the whole bar.
                    if ( this.PItemStyle.TextVisible && this.PItemStyle.ImageVisible )
                    {
                        RelationItemsRectangles RIRectangles = this.PItemStyle.TextStyle.CalculateTextImageItemRectangle(
                            e.Graphics ,
                            TimeLineListItem.Text ,
                            ( ( PImageList == null || ( TimeLineListItem.ImageIndex <= -1 && TimeLineListItem.ImageKey.Trim() == string.Empty ) )
                            ? Size.Empty : PImageList.ImageSize ) ,
                            UpdateItemRectangle ,
                            base.RightToLeft ,
                            this.PItemStyle.ImageStyle.ImageAlign );

                        UpdatedTextRectangle = RIRectangles.TextRectangle;
                        UpdatedImageRectangle = RIRectangles.ImageRectangle;
                    }
                    else if ( this.PItemStyle.TextVisible )
                    {
                        UpdatedTextRectangle = UpdateItemRectangle;
                    }
                    else if ( this.PItemStyle.ImageVisible )
                    {
                        UpdatedImageRectangle = UpdateItemRectangle;
                    }
                    if ( this.PImageList != null && UpdatedImageRectangle.Width > 0 )
                    {
                        ForegroundImageStyle MyImageStyle = ( ForegroundImageStyle )this.PItemStyle.ImageStyle.Clone();
                        if ( PImageList.Images.ContainsKey( TimeLineListItem.ImageKey ) )
                        {
                            MyImageStyle.Image = PImageList.Images[ TimeLineListItem.ImageKey ];
                        }
                        else
                        {
                            MyImageStyle.Image = PImageList.Images[ TimeLineListItem.ImageIndex ];
                        }
                        MyImageStyle.Paint( e.Graphics , UpdatedImageRectangle , base.RightToLeft );
                        MyImageStyle.Dispose();
                    }
                    if ( UpdatedTextRectangle.Width > 0 )
                    {
                        if ( CurrentState == ControlStates.Selected )
                        {
                            TextStyle UpdatedTextStyle = ( TextStyle )this.PItemStyle.TextStyle.Clone();
                            this.PItemStyle.StateStyles.SelectedStyle.UpdateTextStyle( UpdatedTextStyle );
                            UpdatedTextStyle.PaintWithText(
                                e.Graphics ,
                                UpdatedTextRectangle ,
                                base.RightToLeft ,
                                TimeLineListItem.Text );
                            UpdatedTextStyle.Dispose();

                        }
                        else
                        {
                            this.PItemStyle.TextStyle.PaintWithText(
                                e.Graphics ,
                                UpdatedTextRectangle ,
                                base.RightToLeft ,
                                TimeLineListItem.Text );
                        }
                    }


                    // paint the Border
                    if ( this.PItemStyle.VisualStyle == ControlVisualStyles.Office2007 )
                    {
                        PItemStyle.BorderStyle.PaintOffice2007WithGraphicsPath( e.Graphics , MyPath , PItemStyle.Office2007Scheme , CurrentState );
                    }
                    else if ( CurrentState == ControlStates.Selected && this.PItemStyle.VisualStyle == ControlVisualStyles.Default )
                    {
                        Draterio.Windows.Forms.v1.Common.BorderStyle UpdateBorderStyle = ( Draterio.Windows.Forms.v1.Common.BorderStyle )this.PItemStyle.BorderStyle.Clone();
                        this.PItemStyle.StateStyles.SelectedStyle.UpdateBorderStyle( UpdateBorderStyle );
                        UpdateBorderStyle.Paint( e.Graphics , UpdateItemRectangle , UpdateItemRectangle , this.PVisualStyle == ControlVisualStyles.Office2003 , Office2003BorderColors.Default );
                        UpdateBorderStyle.Dispose();
                    }
                    else
                    {
                        this.PItemStyle.BorderStyle.Paint( e.Graphics , UpdateItemRectangle , UpdateItemRectangle , this.PVisualStyle == ControlVisualStyles.Office2003 , Office2003BorderColors.Default );
                    }
                    // dispose the path
                    MyPath.Dispose();

                }

                // reset the clip
                e.Graphics.ResetClip();
                // Moves to the next row. This works because rows are consecutive indexes with a
                // fixed height.
                ItemYPosition += this.PRowHeight;
            }
            #endregion

            // Called last, so Paint handlers draw on top of the items.
            base.OnPaint( e );
        }

        /// <summary>
        /// Override the OnMouseDown
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseDown( MouseEventArgs e )
        {
            // Right and middle buttons only clear the drag anchor below, so no drag can start from
            // them.
            base.OnMouseDown( e );

            if ( e.Button == MouseButtons.Left )
            {
                this.MyMouseDownPoint = e.Location;
                LLTimeLineListItem FoundListItem = this.GetItemFromPoint( e.Location );
                // set to new 
                this.MyMouseDownItem = FoundListItem;
                if ( FoundListItem != null ) // item found
                {
                    // Check if ctrl or shift key is down. 
                    if ( !( ( ( ModifierKeys & Keys.Control ) == Keys.Control ) || ( ( ModifierKeys & Keys.Shift ) == Keys.Shift ) ) || !this.PAllowMultiSelect ) //none of them.
                    {
                        if ( !FoundListItem.Selected && this.PSelectedItems.Count > 0 )
                        {
                            // Reset all selected preperities
                            this.PSelectedItems.Clear();
                        }
                    }

                    FoundListItem.Selected = true;

                    // now we need to check where the mouse is ( in the middle, on the left edge or the right edge )
                    Rectangle UpdatedRectangle = this.GetItemRectangle( FoundListItem , this.MyHeaderRectangle , MyCaptionRectangle );

                    // There is a 3 px hot zone on each edge. The left edge is tested first, so
                    // when an item is narrower than about 6 px the left edge wins.
                    if ( ( e.X > ( UpdatedRectangle.Left - 3 ) ) && ( e.X < ( UpdatedRectangle.Left + 3 ) ) )
                    {
                        this.MyMouseDownSide = TimeLineListMouseDownSide.Left;
                    }
                    else if ( ( e.X < ( UpdatedRectangle.Right + 3 ) ) && ( e.X > ( UpdatedRectangle.Right - 3 ) ) )
                    {
                        this.MyMouseDownSide = TimeLineListMouseDownSide.Right;
                    }
                    else
                    {
                        this.MyMouseDownSide = TimeLineListMouseDownSide.Middle;
                    }

                    this.DoRefresh();
                }
                else
                {
                    // A click on empty space, or on a gap inside a row, clears the selection.
                    PSelectedItems.Clear();
                    this.DoRefresh();
                }
            }
            else
            {
                // Clearing the anchor turns off dragging in OnMouseMove for this press.
                this.MyMouseDownPoint = Point.Empty;
            }
        }

        /// <summary>
        /// Override the OnMouseMove
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseMove( MouseEventArgs e )
        {
            // if button is none, test if the mouse is over an item or one of its edges.
            if ( e.Button == MouseButtons.None )
            {

                LLTimeLineListItem FoundListItem = this.GetItemFromPoint( e.Location );
                if ( FoundListItem != null ) // item found
                {
                    // get the bounds of the item
                    Rectangle ItemRect = GetItemRectangle( FoundListItem , this.MyHeaderRectangle , this.MyCaptionRectangle );
                    // The same 3 px edge zones as OnMouseDown, so the resize cursor matches what a
                    // press would do.
                    if ( ( ( e.X > ( ItemRect.Left - 3 ) ) && ( e.X < ( ItemRect.Left + 3 ) ) ) ||
                        ( ( e.X < ( ItemRect.Right + 3 ) ) && ( e.X > ( ItemRect.Right - 3 ) ) ) )
                    {
                        this.Cursor = Cursors.SizeWE;
                    }
                    else
                    {
                        this.Cursor = this.PItemStyle.Cursor;
                    }
                }
                else
                {
                    this.Cursor = Cursors.Default;
                }

            }
            // if its not none, check if its left button and we are draging ( Mouse is not empty)
            else if ( this.MyMouseDownPoint != Point.Empty && e.Button == MouseButtons.Left )
            {
                if ( this.MyMouseDownItem != null )
                {
                    // Rows are reordered only when reordering is allowed, the cursor is SizeAll and
                    // exactly one item is selected. The time drag below still runs on the same move.
                    if ( this.PAllowReOrder && ( this.Cursor == Cursors.SizeAll ) && ( this.PSelectedItems.Count == 1 ) )
                    {
                        // calculate the Height difference
                        Rectangle r = this.GetItemRectangle( this.MyMouseDownItem , this.MyHeaderRectangle , this.MyCaptionRectangle );
                        int diffY = 0; // calculate the ItemIndexDifference
                        // check if new mouse location is lower than bottom
                        if ( e.Location.Y >= r.Bottom )
                        {
                            diffY = e.Location.Y - r.Bottom;

                        }
                        else if ( e.Location.Y <= r.Top )
                        {
                            diffY = e.Location.Y - r.Top;
                        }

                        // if difference is more than RowHeight/2 then we need to move down or up.
                        if ( Math.Abs( diffY ) >= ( this.PRowHeight / 2 ) )
                        {
                            // Calculate index
                            int index = this.PItems.IndexOf( this.MyMouseDownItem );
                            if ( diffY > 0 )
                            {
                                // move down
                                if ( index < this.PItems.Count - 1 )
                                {
                                    // The anchor moves along with the row, so the next move is
                                    // measured from the item's new position.
                                    this.MyMouseDownPoint.Y += this.PRowHeight;
                                    this.PItems.Move( this.MyMouseDownItem , index + 1 );
                                }
                            }
                            else if ( diffY < 0 )
                            {
                                // Move up
                                if ( index > 0 )
                                {
                                    this.MyMouseDownPoint.Y -= this.PRowHeight;
                                    this.PItems.Move( this.MyMouseDownItem , index - 1 );
                                }
                            }

                            this.DoRefresh();
                        }
                    }

                    // The horizontal drag is measured from the anchor, which advances as intervals
                    // are applied, not from the original press.
                    int DifferenceWidthInPixel = e.Location.X - this.MyMouseDownPoint.X;
                    // Nothing changes until the pointer has moved at least one whole interval.
                    if ( Math.Abs( DifferenceWidthInPixel ) >= this.PIntervalWidth )
                    {
                        // this will be true if it is the first item being changed, thus 
                        // if it matches the restriction, we will need to subtract from the MouseDownPoint.
                        bool First = true;
                        // holds the value to be added to any end of the selected time line 
                        int Difference = 0;

                        System.TimeSpan MinIntervalTS = GetIntervalTimeSpan( this.PItemMinInterval );
                        // A limit of 0 gives TimeSpan.Zero, which the checks below treat as no
                        // limit.
                        System.TimeSpan MaxIntervalTS = GetIntervalTimeSpan( this.PItemMaxInterval );

                        bool EventFlag = false;
                        foreach ( LLTimeLineListItem Item in this.PSelectedItems )
                        {
                            if ( First )
                            {
                                // Integer division truncates toward zero. Example: 27 px at 10 px
                                // per interval gives 2. The value is computed once and applied to
                                // every selected item.
                                Difference = Convert.ToInt32( ( e.Location.X - this.MyMouseDownPoint.X ) / this.PIntervalWidth );
                            }


                            bool Valid = false;
                            // check which side of the item was selected and 
                            // changes the appropriate start and EventFlag
                            if ( this.MyMouseDownSide == TimeLineListMouseDownSide.Middle ) // move the whole item
                            {
                                // In right-to-left layout, screen movement runs against time, so
                                // the step is negated.
                                if ( this.RightToLeft == RightToLeft.Yes )
                                {
                                    // calculate the updated startdate
                                    System.TimeSpan PossibleValue = GetIntervalTimeSpan( -Difference );
                                    // A move is allowed only if the item stays between 0 and the
                                    // span from StartDate to EndDate. Otherwise this item is left
                                    // as it was.
                                    if ( Item.StartTime.Add( PossibleValue ) >= TimeSpan.Zero && Item.EndTime.Add( PossibleValue ) <= PEndDate.Subtract( PStartDate ) )
                                    {

                                        Item.StartTime = Item.StartTime.Add( PossibleValue );
                                        Item.EndTime = Item.EndTime.Add( PossibleValue );
                                        Valid = true;
                                    }
                                }
                                else
                                {
                                    // calculate the updated EndDate
                                    System.TimeSpan PossibleValue = GetIntervalTimeSpan( Difference );
                                    if ( Item.StartTime.Add( PossibleValue ) >= TimeSpan.Zero && Item.EndTime.Add( PossibleValue ) <= PEndDate.Subtract( PStartDate ) )
                                    {

                                        Item.StartTime = Item.StartTime.Add( PossibleValue );
                                        Item.EndTime = Item.EndTime.Add( PossibleValue );
                                        Valid = true;
                                    }
                                }

                                if ( First )
                                {
                                    // The anchor advances by the intervals used, leaving the
                                    // remainder. Example: 27 px with 10 px intervals advances it
                                    // 20 px and leaves 7 px for the next move. This happens only
                                    // when the first item was changed.
                                    if ( Valid )
                                    {
                                        // move the MouseDownPoint by the Difference in pixels
                                        this.MyMouseDownPoint.X = this.MyMouseDownPoint.X + ( Difference * this.PIntervalWidth );
                                        EventFlag = true;
                                    }
                                }
                            }
                            else if ( this.MyMouseDownSide == TimeLineListMouseDownSide.Left ) // we are modifing the Start
                            {
                                // In right-to-left layout the left screen edge is the item's end,
                                // so EndTime changes here.
                                if ( this.RightToLeft == RightToLeft.Yes )
                                {
                                    // calculate the updated end date
                                    TimeSpan SpanToAdd = GetIntervalTimeSpan( -Difference );
                                    // test if it is less than or greater than the minimum/maximum
                                    System.TimeSpan NewTimeSpan = Item.EndTime.Add( SpanToAdd ).Subtract( Item.StartTime );
                                    // The new length must stay within the minimum and maximum. A
                                    // zero limit is skipped.
                                    if ( ( MinIntervalTS == TimeSpan.Zero || ( MinIntervalTS != TimeSpan.Zero && NewTimeSpan >= MinIntervalTS ) ) && ( MaxIntervalTS == TimeSpan.Zero || ( MaxIntervalTS != TimeSpan.Zero && NewTimeSpan <= MaxIntervalTS ) ) )
                                    {
                                        Item.EndTime = Item.EndTime.Add( SpanToAdd );
                                        Valid = true;
                                    }


                                }
                                else
                                {
                                    // calculate the updated start date
                                    TimeSpan SpanToAdd = GetIntervalTimeSpan( Difference );
                                    // test if it is less than or greater than the minimum/maximum
                                    System.TimeSpan NewTimeSpan = Item.EndTime.Add( -SpanToAdd ).Subtract( Item.StartTime );
                                    if ( MinIntervalTS == TimeSpan.Zero || ( MinIntervalTS != TimeSpan.Zero && NewTimeSpan >= MinIntervalTS ) )
                                    {
                                        if ( MaxIntervalTS == TimeSpan.Zero || ( MaxIntervalTS != TimeSpan.Zero && NewTimeSpan <= MaxIntervalTS ) )
                                        {
                                            Item.StartTime = Item.StartTime.Add( SpanToAdd );
                                            Valid = true;
                                        }
                                    }


                                }
                                if ( First )
                                {
                                    if ( Valid )
                                    {
                                        // move the MouseDownPoint by the Difference in pixels
                                        this.MyMouseDownPoint.X = this.MyMouseDownPoint.X + ( Difference * this.PIntervalWidth );
                                        EventFlag = true;
                                    }
                                }
                            }
                            else
                            {

                                // In right-to-left layout the right screen edge is the item's
                                // start.
                                if ( this.RightToLeft == RightToLeft.Yes )
                                {
                                    // calculate the updated Start date
                                    TimeSpan SpanToAdd = GetIntervalTimeSpan( -Difference );
                                    // test if it is less than or greater than the minimum/maximum
                                    System.TimeSpan NewTimeSpan = Item.EndTime.Add( -SpanToAdd ).Subtract( Item.StartTime );
                                    if ( ( MinIntervalTS == TimeSpan.Zero || ( MinIntervalTS != TimeSpan.Zero && NewTimeSpan >= MinIntervalTS ) ) && ( MaxIntervalTS == TimeSpan.Zero || ( MaxIntervalTS != TimeSpan.Zero && NewTimeSpan <= MaxIntervalTS ) ) )
                                    {
                                        Item.StartTime = Item.StartTime.Add( SpanToAdd );
                                        Valid = true;
                                    }
                                }
                                else
                                {
                                    // calculate the updated EndDate
                                    TimeSpan SpanToAdd = GetIntervalTimeSpan( Difference );
                                    // test if it is less than or greater than the minimum/maximum
                                    System.TimeSpan NewTimeSpan = Item.EndTime.Add( SpanToAdd ).Subtract( Item.StartTime );
                                    if ( MinIntervalTS == TimeSpan.Zero || ( MinIntervalTS != TimeSpan.Zero && NewTimeSpan >= MinIntervalTS ) )
                                    {
                                        if ( MaxIntervalTS == TimeSpan.Zero || ( MaxIntervalTS != TimeSpan.Zero && NewTimeSpan <= MaxIntervalTS ) )
                                        {
                                            Item.EndTime = Item.EndTime.Add( SpanToAdd );
                                            Valid = true;
                                        }
                                    }

                                }
                                if ( First )
                                {
                                    if ( Valid )
                                    {
                                        // move the MouseDownPoint by the Difference in pixels
                                        this.MyMouseDownPoint.X = this.MyMouseDownPoint.X + ( Difference * this.PIntervalWidth );
                                        EventFlag = true;
                                    }
                                }
                            }
                            // Only the first item in the pass may advance the anchor. The others
                            // reuse the same Difference.
                            First = false;
                            // call the event
                            if ( EventFlag && this.ValuesChanged != null )
                            {
                                // Once the first item has changed, the event fires on that
                                // iteration and on every later iteration of the same pass.
                                this.ValuesChanged( this , EventArgs.Empty );
                            }
                        }


                        this.DoRefresh();
                    }
                }
            }


            base.OnMouseMove( e );
        }

        /// <summary>
        /// Override the OnMouseUp
        /// </summary>
        /// <param name="e"></param>
        protected override void OnMouseUp( MouseEventArgs e )
        {
            // Releasing any button ends the drag and the reorder for the current press.
            base.OnMouseUp( e );
            this.MyMouseDownItem = null;
            this.MyMouseDownPoint = Point.Empty;
        }

        #endregion
        #region Internal Methods

        /// <summary>
        /// Calculates the Rectangle of the item passed.
        /// </summary>
        /// <param name="MyItem"></param>
        /// <param name="MyHeaderRectangle"></param>
        /// <param name="MyCaptionRectangle"></param>
        private Rectangle GetItemRectangle( LLTimeLineListItem MyItem , Rectangle MyHeaderRectangle , Rectangle MyCaptionRectangle )
        {
            // get the time in the correct metric
            double start = this.GetTime( MyItem.StartTime );
            double end = this.GetTime( MyItem.EndTime );

            // get the width in pixel of the item 
            int Width = Convert.ToInt32( ( end - start ) * this.PIntervalWidth );

            // calculate the X position
            int XPosition = Convert.ToInt32(
                start * this.PIntervalWidth -
                this.m_hScrollBar.Value +
                ( ( base.RightToLeft == RightToLeft.Yes ) ? 0 : MyCaptionRectangle.Width ) );


            // adjust the Rectangle for RTL
            if ( base.RightToLeft == RightToLeft.Yes )
            {
                // Mirrors the position for right-to-left layout, measuring from the caption's left
                // edge.
                XPosition = MyCaptionRectangle.Left - XPosition - Width;
            }

            // Calculate the Y Position
            int YPosition = MyHeaderRectangle.Bottom + ( this.PRowHeight * PItems.IndexOf( MyItem ) ) - this.m_vScrollBar.Value;

            // The bar is inset 2 px top and bottom, so neighbouring rows show a 4 px gap.
            return new Rectangle( XPosition , YPosition + 2 , Width , this.PRowHeight - 4 );
        }

        /// <summary>
        /// Calculates the Item based on the metric.
        /// </summary>
        /// <param name="MyTime"></param>
        private double GetTime( System.TimeSpan MyTime )
        {
            // A metric outside the four cases yields 0.
            double result = 0;
            switch ( this.PMetric )
            {
                case TimeLineListMetric.Second:
                    result = MyTime.TotalSeconds;
                    break;
                case TimeLineListMetric.Minute:
                    result = MyTime.TotalMinutes;
                    break;
                case TimeLineListMetric.Hour:
                    result = MyTime.TotalHours;
                    break;
                case TimeLineListMetric.Day:
                    result = MyTime.TotalDays;
                    break;
            }
            return result;
        }

		/// <summary>
		/// Calculates the TimeSpan of the value based on the metric.
		/// </summary>
		/// <param name="MyValue"></param>
		private System.TimeSpan GetIntervalTimeSpan(int MyValue)
		{
			switch(this.PMetric)
			{
				case TimeLineListMetric.Second :
					return System.TimeSpan.FromSeconds(MyValue);
				case TimeLineListMetric.Minute:
					return System.TimeSpan.FromMinutes(MyValue);
				case TimeLineListMetric.Hour :
					return System.TimeSpan.FromHours(MyValue);
				// Any metric other than Second, Minute or Hour is treated as days.
				default :
					return System.TimeSpan.FromDays(MyValue);
			}

		}

        /// <summary>
        /// Gets the Item that the point is inside. It does not take into consideration item that the point is at its border.
        /// </summary>
        /// <param name="MyPoint"></param>
        /// <returns></returns>
        private LLTimeLineListItem GetItemFromPoint( Point MyPoint )
        {
            // The row comes from the header height, not the header's bottom. Example: Y 50 with a
            // 20 px header, no scroll and 24 px rows gives (50 - 20) / 24, row 1.
            int Index = Convert.ToInt32(
                Math.Truncate(
                Convert.ToDouble(
                ( this.m_vScrollBar.Value + ( MyPoint.Y - MyHeaderRectangle.Height ) ) ) / this.PRowHeight ) );

            if ( Index > -1 && Index < this.PItems.Count )
            {
                LLTimeLineListItem Item = this.PItems[ Index ];
                // A point inside the row but outside the bar, including the inset gap, yields
                // null.
                if ( this.GetItemRectangle( PItems[ Index ] , MyHeaderRectangle , MyCaptionRectangle ).Contains( MyPoint ) )
                {
                    return Item;
                }
            }

            return null;
        }

        #endregion

        #region Scroll Management
        /// <summary>
        /// Gets the scroll position as point
        /// </summary>
        private Point AutoScrollPosition { get { return new Point( -base.HorizontalValue , -base.VerticalValue ); } }

        /// <summary>
        /// Gets and sets auto scroll minimum size as size
        /// </summary>
        private Size AutoScrollMinSize
        {
            // Always returns empty; the setter exists only to push the maxima into the scroll
            // bars.
            get { return Size.Empty; }
            set
            {
                base.VerticalMaximum = value.Height;
                base.HorizontalMaximum = value.Width;
                // Both bars are cleared first and then added back only when their maximum is above
                // zero.
                base.ScrollBars = ScrollBars.None;
                if ( NeedVerticalScrollBar )
                {
                    base.ScrollBars |= ScrollBars.Vertical;
                }
                if ( NeedHorizontalScrollBar )
                {
                    base.ScrollBars |= ScrollBars.Horizontal;
                }

                ShowScrollBars();
            }
        }

        /// <summary>
        /// Determines wether horizontal scroll is needed.
        /// </summary>
        private bool NeedHorizontalScrollBar { get { return ( base.HorizontalMaximum > 0 ); } }

        /// <summary>
        /// Determines wether vertical scroll is needed.
        /// </summary>
        private bool NeedVerticalScrollBar { get { return ( base.VerticalMaximum > 0 ); } }

        /// <summary>
        /// Calculate and shows the scroll bars.
        /// </summary>
        protected override void ShowScrollBars()
        {
            base.ShowScrollBars();
        }

        /// <summary>
        /// Called when the control is scrolled.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnScroll( ScrollBarsEventArgs e )
        {
            base.OnScroll( e );
        }

        /// <summary>
        /// Called when the scroll value is changed.
        /// </summary>
        /// <param name="e"></param>
        protected override void OnValueChanged( Draterio.Windows.Forms.v1.Common.ScrollOrientation orientation )
        {
            base.OnValueChanged( orientation );
            // Painting depends on the scroll values, so any scroll change repaints the whole
            // control.
            base.Invalidate();
        } 
        #endregion
    }
}
