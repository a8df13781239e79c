/*
 * Draws and runs a one-month calendar. The top bar (caption, two arrows, week numbers and day
 * headers) is painted in OnPaintBackground, a 6x7 MatrixViewer child draws the day cells, and two
 * ELButtons act as Today and None. The selection lives in selectedDates, a Hashtable keyed by
 * short date string. The Values setter fills it and marks matrix cells, and the CurrentDate setter
 * rebuilds the grid through FillMatrix and reselects the stored dates that fall inside the 42
 * visible days. Clicks on the bar raise ButtonPressed or InfoTextPressed, which the control
 * handles itself to move by scrollChange months or to open a Selector popup listing seven months.
 * Cell clicks come back through daysMatrixViewer_CellSelected, and most styling setters rebuild
 * the matrix pens and brushes through AdjustMatrixPenBrush.
 */
using System;
using System.Drawing;
using System.Collections;
using System.ComponentModel;
using System.Windows.Forms;
using System.Threading;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Paints itself with double buffering, keeps a fixed size and cannot take focus (see the
	/// SetStyle calls), so keyboard input never reaches it directly.
	/// </summary>
	internal class CalendarControl : Draterio.Windows.Forms.v1.Common.KControlBase 
	{
		#region Events
		/// <summary>
		/// Raised from OnMouseDown when a click lands in one of the arrow rectangles; the
		/// constructor subscribes buttonPressed, so navigation works with no outside handler.
		/// </summary>
		public delegate void ButtonPressedNotifier(NavigatorButton b);
		public event ButtonPressedNotifier ButtonPressed;
		
		/// <summary>
		/// Raised for clicks inside the caption text rectangle between the arrows; the constructor
		/// subscribes infoTextPressed, which opens the month selector.
		/// </summary>
		public delegate void InfoTextPressedNotifier(MouseEventArgs e);
		public event InfoTextPressedNotifier InfoTextPressed;
		
		/// <summary>
		/// Raised only by the Values setter, and only while ValueChangingByMatrix is false; clicks
		/// on matrix cells do not raise it.
		/// </summary>
		public event EventHandler ValueChanged;
		#endregion

		#region Variables
		/// <summary>
		/// Today and None set this to true before assigning Value so the Values setter skips
		/// ValueChanged; the assignments to false inside the setter run only when it is already
		/// false, so within this class it is never cleared.
		/// </summary>
		internal bool ValueChangingByMatrix = false;
		/// <summary>
		/// When set, its AutoClose is switched off while the month selector is showing and back on
		/// once the selector hides, so the host drop-down stays open during the popup.
		/// </summary>
		internal ToolStripDropDown MyDropDownParent = null;
		/// <summary>
		/// Looked up lazily with FindTopMostControl the first time the month selector opens, then
		/// cached; its handle is wrapped on the first popup only.
		/// </summary>
		internal Control MyMainForm = null;
		/// <summary>
		/// Caps how many dates the Values setter stores; the same number is pushed to the matrix.
		/// </summary>
		protected int maximumSelectionCount = 7;
		protected bool showTodayButton = true;
		protected bool showNoneButton = true;
		protected bool showToday = true;
		/// <summary>
		/// Any day of the shown month; only its year and month decide which 42 days FillMatrix lays
		/// out.
		/// </summary>
		protected DateTime currentDate;
		protected DateTime todayDate;
		/// <summary>
		/// Inclusive bounds; the CurrentDate setter ignores dates outside them, and FillMatrix
		/// marks only in-range days of the month as active.
		/// </summary>
		protected DateTime minimumDate;
		protected DateTime maximumDate;
		/// <summary>
		/// Months moved per arrow click, applied with AddMonths in buttonPressed.
		/// </summary>
		protected int scrollChange;
		protected SelectionStyles selectionStyle;
		protected object pValue;
		protected object[] pValues;
		protected Day firstDayOfWeek;
		/// <summary>
		/// The four tables use different keys: annual uses "Month/Day" strings, bolded and selected
		/// use short date strings, and monthly uses the integer day of month; selectedDates maps
		/// its key to the DateTime.
		/// </summary>
		protected Hashtable annuallyBoldedDates;
		protected Hashtable boldedDates;
		protected Hashtable monthlyBoldedDates;
		protected Hashtable selectedDates;
		/// <summary>
		/// One week number per grid row, written by FillMatrix and drawn in a left column only
		/// while weekNumbers is true.
		/// </summary>
		protected string[] strWeekNumbers = new string[0];
		protected bool weekNumbers;
		/// <summary>
		/// Base size for ScaleCore; the constructor overwrites these with the size left by
		/// InitializeComponent, so scaling always starts from that size rather than compounding.
		/// </summary>
		protected int width0 = 178;
		protected int height0 = 168;
		/// <summary>
		/// Recomputed by CalculateBounds as Width plus one matrix column.
		/// </summary>
		protected int width0_withWeekNumbers = 202;
		/// <summary>
		/// Set by OnFontChanged so that only the next ScaleCore call resizes.
		/// </summary>
		protected bool needResizing = false;
		/// <summary>
		/// Replaced in the constructor by a copy of the control's font; OnFontChanged divides by
		/// its size to get the scale factor.
		/// </summary>
		protected Font font0 = new Font("Microsoft Sans Serif", (float)8.25, System.Drawing.FontStyle.Regular, GraphicsUnit.Point, ((Byte)(0)));
		protected DayOfWeekAbbreviations dayOfWeekAbbreviations;
		/// <summary>
		/// Seven header strings in display order, already rotated for the first day of the week.
		/// </summary>
		protected string[] dayHeaders;
		private bool firstTimeShowingPopup = true;
		private string CaptionText = "";
		private StringFormat stringFormat;
		/// <summary>
		/// These rectangles are rebuilt on every OnPaintBackground and used by OnMouseDown for hit
		/// testing, so before the first paint they are empty and clicks on the bar do nothing.
		/// </summary>
		private Rectangle MyLeftArrowRectangle = Rectangle.Empty;
		private Rectangle MyRightArrowRectangle = Rectangle.Empty;
		private Rectangle MyCaptionInnerRectangle = Rectangle.Empty;
		/// <summary>
		/// Linear cell indices (row * 7 + column): the first day of the month and one past its last
		/// day.
		/// </summary>
		private int firstMonthDayPos;
		private int lastMonthDayPos;
		private Selector _selector = null;
		protected bool PEnableThemes = true;
		protected ControlVisualStyles PVisualStyle = ControlVisualStyles.Office2007;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;
		protected PaintStyle PCaptionBackgroundStyle = new PaintStyle();
		protected Color PBoldDateColor = SystemColors.ControlText;
		protected Color PTodayBorderColor = Color.DarkRed;
		protected Color PSelectionBackColor = SystemColors.Highlight;
		protected Color PSelectionForeColor = SystemColors.HighlightText;

		/// <summary>
		/// Captured once at construction; the selector lists month strings in this format, and they
		/// are parsed back with DateTime.Parse.
		/// </summary>
		private string yearMonthPattern;

		internal MatrixViewer dayMatrixViewer;
		/// <summary>
		/// 12% of the control height, set by CalculateBounds; the day header row starts right below
		/// it.
		/// </summary>
		private int navigatorBarHeight;

		private System.ComponentModel.Container components = null;
		internal ELButton buttonToday;
		internal ELButton buttonNone;
		#endregion

		#region Initialization
		public CalendarControl()
		{
			SetStyle(ControlStyles.ResizeRedraw, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.FixedHeight, true);
			SetStyle(ControlStyles.FixedWidth, true);
			SetStyle(ControlStyles.Selectable, false);

			// Must run first, because everything after it uses dayMatrixViewer and the two
			// buttons.
			InitializeComponent();
			
			// Backing up the size of control
			width0 = Width; height0 = Height;
			todayDate = DateTime.Today;
			currentDate = DateTime.Today;
			minimumDate = new DateTime(1753, 1, 1);
			maximumDate = new DateTime(9998, 12, 31);
			scrollChange = 1;
			selectionStyle = SelectionStyles.Single;
			dayHeaders = new string[7];
			// The 6x7 matrix and the six week-number slots must exist before FirstDayOfWeek is
			// assigned below, since that setter runs FillMatrix and reads cells [0,0] and [5,6].
			dayMatrixViewer.Matrix = new MatrixCell[6, 7];
			annuallyBoldedDates = new Hashtable();
			boldedDates = new Hashtable();
			monthlyBoldedDates = new Hashtable();
			selectedDates = new Hashtable();
			strWeekNumbers = new string[6];
			// Default makes GetDayOfWeekPos and RotateHeaders use the current culture's first day.
			// The setter also rotates the headers, fills the grid, outlines today and runs the
			// CurrentDate setter.
			FirstDayOfWeek = System.Windows.Forms.Day.Default;
			
			// NoWrap as in MatrixViewer: LineLimit leaves out headers a pixel taller than the row.
			stringFormat = new StringFormat(StringFormatFlags.NoWrap); 
			stringFormat.Alignment = StringAlignment.Center; 
			stringFormat.LineAlignment = StringAlignment.Center; 
			
			CaptionText = currentDate.ToString(Thread.CurrentThread.CurrentCulture.DateTimeFormat.YearMonthPattern);

			// The control listens to its own events, so arrows and caption clicks work before any
			// outside code subscribes.
			ButtonPressed += new ButtonPressedNotifier(buttonPressed);
			InfoTextPressed += new InfoTextPressedNotifier(infoTextPressed);

			yearMonthPattern = Thread.CurrentThread.CurrentCulture.DateTimeFormat.YearMonthPattern;
			maximumSelectionCount = 7;
			dayMatrixViewer.MaximumSelectionCount = maximumSelectionCount;
			dayMatrixViewer.CellSelected += new MatrixViewer.CellSelectedNotifier(daysMatrixViewer_CellSelected);
			// Outlines todayDate in the matrix and refreshes it.
			this.ShowToday = true;
			// Created after the grid is filled; OnFontChanged writes _selector.Font, so the font
			// must not change before this line runs.
			_selector = new Selector();
			_selector.SelectedIndex += new Selector.SelectedIndexEvent(_selector_SelectedIndex);
			_selector.UpEvent += new Selector.EmptyEventHandler(_selectorUpHandler);
			_selector.DownEvent += new Selector.EmptyEventHandler(_selectorDownHandler);
			_selector.VisibleChanged += new EventHandler(_selector_VisibleChanged);

			// A copy of the font at construction time; every later font size is compared against
			// this one.
			font0 = new Font(Font, Font.Style);
			// Lays out the children proportionally to the current size, then AdjustMatrixPenBrush
			// installs the default Office2007 pens and brushes.
			CalculateBounds();
			AdjustMatrixPenBrush();

			// Both buttons are drawn with no border on any side.
			this.buttonToday.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
			this.buttonNone.BorderStyle.BorderShape = new BorderShape(BorderShapes.None, BorderShapes.None, BorderShapes.None, BorderShapes.None);
		}

		/// <summary>
		/// Designer-style setup; most positions and sizes set here are recomputed by
		/// CalculateBounds in the constructor.
		/// </summary>
		private void InitializeComponent()
		{
			System.Resources.ResourceManager resources = new System.Resources.ResourceManager(typeof(CalendarControl));
			this.dayMatrixViewer = new Draterio.Windows.Forms.v1.EntryLib.MatrixViewer();
			this.buttonToday = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
			this.buttonNone = new Draterio.Windows.Forms.v1.EntryLib.ELButton();
			
			((System.ComponentModel.ISupportInitialize)(this.dayMatrixViewer)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.buttonToday)).BeginInit();
			((System.ComponentModel.ISupportInitialize)(this.buttonNone)).BeginInit();
			this.SuspendLayout();
			
			// dayMatrixViewer
			this.dayMatrixViewer.ActiveEnd = 0;
			this.dayMatrixViewer.ActiveStart = 0;
			this.dayMatrixViewer.BackColor = System.Drawing.Color.White;
			this.dayMatrixViewer.ColumnWidth = 21;
			this.dayMatrixViewer.Location = new System.Drawing.Point(0, 32);
			this.dayMatrixViewer.MaximumSelectionCount = 7;
			this.dayMatrixViewer.Name = "dayMatrixViewer";
			this.dayMatrixViewer.RowHeight = 15;
			this.dayMatrixViewer.SelectionStyle = Draterio.Windows.Forms.v1.EntryLib.SelectionStyles.Single;
			this.dayMatrixViewer.Size = new System.Drawing.Size(152, 96);
			this.dayMatrixViewer.TabIndex = 3;
			this.dayMatrixViewer.Values = null;

			// buttonToday
			this.buttonToday.BackgroundImageStyle = new Draterio.Windows.Forms.v1.Common.BackgroundImageStyle();
			this.buttonToday.BackgroundStyle = new Draterio.Windows.Forms.v1.Common.PaintStyle();
			this.buttonToday.BorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
			this.buttonToday.BorderStyle.BorderShape = new Draterio.Windows.Forms.v1.Common.BorderShape();
			this.buttonToday.ForegroundImageStyle = new Draterio.Windows.Forms.v1.Common.ForegroundImageStyle();
			this.buttonToday.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.buttonToday.Location = new System.Drawing.Point(0, 128);
			this.buttonToday.Name = "buttonToday";
			this.buttonToday.Size = new System.Drawing.Size(48, 24);
			this.buttonToday.StateStyles = new Draterio.Windows.Forms.v1.Common.StateStyles();
			this.buttonToday.StateStyles.DisabledStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonToday.StateStyles.FocusStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonToday.StateStyles.HoverStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonToday.StateStyles.PressedStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonToday.TabIndex = 6;
			this.buttonToday.TextStyle = new Draterio.Windows.Forms.v1.Common.TextStyle();
			this.buttonToday.TextStyle.Text = "Today";
			this.buttonToday.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.buttonToday.TextStyle.TextIndent = new Draterio.Windows.Forms.v1.Common.TextIndent();
			this.buttonToday.Click += new System.EventHandler(this.buttonToday_Click);

			// buttonNone
			this.buttonNone.BackgroundImageStyle = new Draterio.Windows.Forms.v1.Common.BackgroundImageStyle();
			this.buttonNone.BackgroundStyle = new Draterio.Windows.Forms.v1.Common.PaintStyle();
			this.buttonNone.BorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
			this.buttonNone.BorderStyle.BorderShape = new Draterio.Windows.Forms.v1.Common.BorderShape();
			this.buttonNone.ForegroundImageStyle = new Draterio.Windows.Forms.v1.Common.ForegroundImageStyle();
			this.buttonNone.ForegroundImageStyle.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft;
			this.buttonNone.Location = new System.Drawing.Point(104, 128);
			this.buttonNone.Name = "buttonNone";
			this.buttonNone.Size = new System.Drawing.Size(48, 24);
			this.buttonNone.StateStyles = new Draterio.Windows.Forms.v1.Common.StateStyles();
			this.buttonNone.StateStyles.DisabledStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonNone.StateStyles.FocusStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonNone.StateStyles.HoverStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonNone.StateStyles.PressedStyle = new Draterio.Windows.Forms.v1.Common.StateStyle();
			this.buttonNone.TabIndex = 7;
			this.buttonNone.TextStyle = new Draterio.Windows.Forms.v1.Common.TextStyle();
			this.buttonNone.TextStyle.Text = "None";
			this.buttonNone.TextStyle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter;
			this.buttonNone.TextStyle.TextIndent = new Draterio.Windows.Forms.v1.Common.TextIndent();
			this.buttonNone.Click += new System.EventHandler(this.buttonNone_Click);

			this.Controls.AddRange(new System.Windows.Forms.Control[] {
			    this.buttonNone,
			    this.buttonToday,
			    this.dayMatrixViewer});
			this.Name = "CalendarControl";
			this.Size = new System.Drawing.Size(152, 152);
			
			((System.ComponentModel.ISupportInitialize)(this.dayMatrixViewer)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.buttonToday)).EndInit();
			((System.ComponentModel.ISupportInitialize)(this.buttonNone)).EndInit();
			this.ResumeLayout(false);
		}
		#endregion

		#region Control Event Handlers
		/// <summary>
		/// The body is empty and skips the base call, so size changes don't go through the base
		/// class handling; child layout is redone only by CalculateBounds and AdjustButtons.
		/// </summary>
		protected override void OnSizeChanged(EventArgs e)
		{
		}

		/// <summary>
		/// Paints everything outside the matrix and the buttons, and recomputes the hit-test
		/// rectangles used by OnMouseDown.
		/// </summary>
		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);
			// Each arrow box is 10% of the width. Example: Width 152 gives (int)15.2 = 15, so the
			// boxes are 14 px wide, the left one at x = 1 and the right one at x = 152 - 15 - 1 =
			// 136; the caption box starts at x = 15 and is 152 - 14 - 14 - 1 = 123 px wide.
			MyLeftArrowRectangle = new Rectangle(1, 1, (int)(Width * 0.1) - 1, navigatorBarHeight);
			MyRightArrowRectangle = new Rectangle(Width - (int)(Width * 0.1)- 1, 1, (int)(Width * 0.1) - 1, navigatorBarHeight);
			MyCaptionInnerRectangle = new Rectangle(MyLeftArrowRectangle.Right, 1, Width - MyLeftArrowRectangle.Width - MyRightArrowRectangle.Width - 1, navigatorBarHeight - 2);

			// Office2007 fills the bar with a lightened scheme border color, Office2003 with a
			// fixed menu strip color, and any other style with CaptionBackgroundStyle.
			if (PVisualStyle == ControlVisualStyles.Office2007)
			{
				Draterio.Windows.Forms.v1.Common.BorderStyle buttonBorderStyle = new Draterio.Windows.Forms.v1.Common.BorderStyle();
				SolidBrush myBrush = new SolidBrush(ControlPaint.LightLight(buttonBorderStyle.GetOffice2007BorderColor(POffice2007Scheme, ControlStates.Normal)));
				e.Graphics.FillRectangle(myBrush, 0, 1, Width, navigatorBarHeight - 1);
				myBrush.Dispose();
				buttonBorderStyle.Dispose();
			}
			else
				if (PVisualStyle == ControlVisualStyles.Office2003)
				{
					SolidBrush captionCenterBrush = new SolidBrush(Office2003Colors.MenuStripBegin);
					e.Graphics.FillRectangle(captionCenterBrush, 0, 1, Width, navigatorBarHeight - 1);
					captionCenterBrush.Dispose();
				}
				else
					PCaptionBackgroundStyle.Paint(e.Graphics, new Rectangle(0, 1, Width, navigatorBarHeight - 1));

			StringFormat captionFormat = new StringFormat();
			captionFormat.Alignment = StringAlignment.Center;
			captionFormat.LineAlignment = StringAlignment.Center;
			e.Graphics.DrawString(CaptionText, Font, SystemBrushes.ControlText,
				new RectangleF(MyCaptionInnerRectangle.Left, MyCaptionInnerRectangle.Top, MyCaptionInnerRectangle.Width,
				MyCaptionInnerRectangle.Height), captionFormat);

			DrawCaptionArrow(e.Graphics, MyLeftArrowRectangle, System.Windows.Forms.LeftRightAlignment.Left);
			DrawCaptionArrow(e.Graphics, MyRightArrowRectangle, System.Windows.Forms.LeftRightAlignment.Right);

			// With week numbers on, the headers shift right by one column to leave room for the
			// number column.
			int headerLeft = 0;
			Rectangle r;
			if (weekNumbers) 
			{
				headerLeft = dayMatrixViewer.ColumnWidth;
				for (int i = 0; i < strWeekNumbers.Length; i++)
				{
					// Week-number cells line up with the matrix rows, because they use the matrix
					// Top and RowHeight.
					r = new Rectangle(0, dayMatrixViewer.Top + i * dayMatrixViewer.RowHeight, dayMatrixViewer.ColumnWidth, dayMatrixViewer.RowHeight);
					e.Graphics.DrawString(strWeekNumbers[i], Font, SystemBrushes.ControlText, r, stringFormat);																																																																							 
				}
				e.Graphics.DrawLine(SystemPens.ControlText, dayMatrixViewer.ColumnWidth - 1, dayMatrixViewer.Top + 3, dayMatrixViewer.ColumnWidth - 1,
					dayMatrixViewer.Top + dayMatrixViewer.Height - 5);
			}

			for (int i = 0; i < 7; i++) 
			{ 
				// Each header box is two pixels wider than a column; the centered, non-wrapping
				// format keeps the text from being clipped.
				r = new Rectangle(headerLeft + i * dayMatrixViewer.ColumnWidth, navigatorBarHeight, dayMatrixViewer.ColumnWidth + 2, dayMatrixViewer.RowHeight);
				e.Graphics.DrawString(dayHeaders[i], Font, SystemBrushes.ControlText, r, stringFormat);
			} 
			// Underline beneath the header row, starting 3 px right of the header area and ending
			// 5 px before the right edge.
			e.Graphics.DrawLine(SystemPens.ControlText, headerLeft + 3, navigatorBarHeight + dayMatrixViewer.RowHeight + 2 ,
				Width - 5, navigatorBarHeight + dayMatrixViewer.RowHeight + 2); 
		}

		/// <summary>
		/// Reached through base.Scale in OnFontChanged. The control is sized from width0/height0
		/// rather than from its current size; for example dx = 1.5 turns 152 into 228. Then
		/// CalculateBounds re-lays out the children.
		/// </summary>
		protected override void ScaleCore(float dx, float dy)
		{
  			if (!needResizing) return;
			needResizing = false; // to prevent scaling after window is loaded
			Size = new Size((int)(width0*dx), (int)(height0*dy));
			CalculateBounds();
		}

		public override Font Font
		{
			get { return base.Font; }
			// A null font is ignored, so the control keeps its current font.
			set { if (value == null) return; base.Font = value; }
		}

		/// <summary>
		/// factor is the new size over font0's size; for example 8.25 pt to 11 pt gives about 1.33.
		/// The abbreviated-name mode widens by an extra 1.5 because full abbreviations need wider
		/// columns. Parent is dereferenced at the end, so the control must already have a parent.
		/// </summary>
		protected override void OnFontChanged(EventArgs e) 
		{
			base.OnFontChanged(e);
			float factor = base.Font.SizeInPoints / font0.SizeInPoints;  
			dayMatrixViewer.Font = this.Font;
			_selector.Font = this.Font;
			needResizing = true;
			if (dayOfWeekAbbreviations == DayOfWeekAbbreviations.UseAbbreviatedName)
				base.Scale(factor * 1.5f, factor);
			else
				base.Scale(factor);
			this.AdjustButtons();
			this.Parent.Invalidate(true);
		}

		protected override void OnMouseDown(MouseEventArgs e)
		{
			// Hit tests run in order (left arrow, right arrow, caption); the base handler always
			// runs afterwards.
			if(MyLeftArrowRectangle.Contains(new Point(e.X, e.Y)))
				OnButtonPressed(NavigatorButton.Left);
			else
				if(MyRightArrowRectangle.Contains(new Point(e.X, e.Y)))
					OnButtonPressed(NavigatorButton.Right);
				else
					if(MyCaptionInnerRectangle.Contains(new Point(e.X, e.Y)))
						this.OnInfoTextPressed(e);
			base.OnMouseDown(e);
		}

		protected override void Dispose(bool disposing)
		{
			if (disposing && components != null) { components.Dispose(); }
			base.Dispose(disposing);
		}
		#endregion

		#region Public Properties
		/// <summary>
		/// Gets or sets a value indicating whether themes are enabled.
		/// </summary>
		public bool EnableThemes
		{
			get { return this.PEnableThemes; }
			// This setter, like VisualStyle and Office2007Scheme, reruns AdjustMatrixPenBrush,
			// which also invalidates the control.
			set { this.PEnableThemes = value; this.AdjustMatrixPenBrush(); }
		}
		
		/// <summary>
		/// Gets or sets the visual style of the calendar.
		/// </summary>
		public ControlVisualStyles VisualStyle
		{
			get { return this.PVisualStyle; }
			set { this.PVisualStyle = value; this.AdjustMatrixPenBrush(); }
		}
		
		/// <summary>
		/// Gets or sets the Office 2007 style.
		/// </summary>
		public Office2007Schemes Office2007Scheme
		{
			get { return this.POffice2007Scheme; }
			set { this.POffice2007Scheme = value; this.AdjustMatrixPenBrush(); }
		}
		
		/// <summary>
		/// Only the Custom visual style reads BoldDateColor, TodayBorderColor, SelectionBackColor
		/// and SelectionForeColor; the Office styles use fixed colors.
		/// </summary>
		public Color BoldDateColor
		{
			get { return this.PBoldDateColor; }
			set { this.PBoldDateColor = value; this.AdjustMatrixPenBrush(); }
		}
		
		/// <summary>
		/// Used only when VisualStyle is neither Office2007 nor Office2003; the setter does not
		/// invalidate, so the change appears at the next paint.
		/// </summary>
		public Draterio.Windows.Forms.v1.Common.PaintStyle CaptionBackgroundStyle
		{
			get { return this.PCaptionBackgroundStyle; }
			set { this.PCaptionBackgroundStyle = value; }
		}
		
		public Color TodayBorderColor
		{
			get { return this.PTodayBorderColor; }
			set { this.PTodayBorderColor = value; this.AdjustMatrixPenBrush(); }
		}
		
		public Color SelectionBackColor
		{
			get { return this.PSelectionBackColor; }
			set { this.PSelectionBackColor = value; this.AdjustMatrixPenBrush(); }
		}
		
		public Color SelectionForeColor
		{
			get { return this.PSelectionForeColor; }
			set { this.PSelectionForeColor = value; this.AdjustMatrixPenBrush(); }
		}

		/// <summary>
		/// Assigning FirstDayOfWeek to itself reruns RotateHeaders, which calls FillHeaders with
		/// the new mode. OnFontChanged then rescales the control, wider for abbreviated names.
		/// </summary>
		public DayOfWeekAbbreviations DayOfWeekAbbreviation
		{
			get { return this.dayOfWeekAbbreviations; }
			set
			{ 
				this.dayOfWeekAbbreviations = value;
				FirstDayOfWeek = FirstDayOfWeek;
				OnFontChanged(new EventArgs());
			}
		}

		/// <summary>
		/// Setting the same value returns early, so the extra column is never added twice. Example:
		/// Width 152 with ColumnWidth 21 becomes 173 when turned on; turning it off subtracts 21
		/// again.
		/// </summary>
		public bool WeekNumbers
		{  
			get { return weekNumbers; }  
			set 
			{   
				if(weekNumbers == value) return;  
				if(value) 
				{   
					Width = width0_withWeekNumbers;   
					dayMatrixViewer.Left = dayMatrixViewer.ColumnWidth;  
				}  
				else  
				{   
					Width = Width - dayMatrixViewer.ColumnWidth;   
					dayMatrixViewer.Left = 0;   
				}  
				weekNumbers = value;  
				AdjustButtons();
				Invalidate(true);
			} 
		}

		/// <summary>
		/// AdjustButtons recenters the remaining button or shrinks the control when no button is
		/// visible; Parent must be set, since it is invalidated.
		/// </summary>
		public bool ShowTodayButton
		{
			get { return showTodayButton; }
			set 
			{ 
				showTodayButton = value; 
				buttonToday.Visible = value;
				AdjustButtons();
				this.Parent.Invalidate(true);
			}
		}

		public bool ShowNoneButton
		{
			get { return showNoneButton; }
			set 
			{ 
				showNoneButton = value; 
				buttonNone.Visible = value;
				AdjustButtons();
				this.Parent.Invalidate(true);
			}
		}

		public bool ShowToday
		{
			get { return showToday; }  
			set 
			{
				showToday = value;
				DoShowToday(value);
				dayMatrixViewer.Refresh();
			}
		}

		/// <summary>
		/// Returns the earliest selected date as a boxed DateTime, or null when nothing is
		/// selected.
		/// </summary>
		public object Value
		{
			get
			{
				// This code must return the FIRST selected date
				if (selectedDates.Count > 0)
				{
					object[] values = new object[selectedDates.Count];
					selectedDates.Values.CopyTo(values, 0);
					Array.Sort(values);
					return values[0];
				}
				else
					return null;
			}	  
			set 
			{
				// seeing this from the designer ?
				if (value == null) 
				{
					// null and non-DateTime values both clear the selection through Values, which
					// can raise ValueChanged, and then repaint.
					this.Values = new DateTime[0];
					this.Refresh();
					return;
				}

				if (!(value is DateTime))
				{
					this.Values = new DateTime[0];
					this.Refresh();
					return;
				}
				else
				{
					// A single DateTime goes through the Values setter as a one-element array, so
					// the same count rules apply.
					DateTime[] d = new DateTime[1];
					d[0] = (DateTime)value;
					Values = d;
					return;
				}
			}
		}

		/// <summary>
		/// The getter returns a sorted copy. The setter first clears both the matrix cells and
		/// selectedDates, so every assignment replaces the selection instead of adding to it.
		/// </summary>
		public DateTime[] Values
		{
			get
			{
				//This code must return all selected dates
				DateTime[] dt = new DateTime[selectedDates.Values.Count];
				selectedDates.Values.CopyTo(dt, 0);
				Array.Sort(dt);
				return dt;
			}
			set
			{
				dayMatrixViewer.ClearCells_noDraw();
				selectedDates.Clear();
				//also handles reset situations when no value is passed
				if ((value == null) || (value.Length == 0))
				{
					if ((ValueChanged != null) && (!ValueChangingByMatrix))
					{
						ValueChangingByMatrix = false;
						ValueChanged(this, new EventArgs());
					}
					return;
				}

				// Sorts the caller's array in place, so value[0] is the earliest date in every
				// branch below.
				Array.Sort(value);

				//set maximum allowed dates
				int nCount = value.Length; 
				if (value.Length > this.MaximumSelectionCount)
					nCount = this.MaximumSelectionCount;

				// Single keeps only the earliest date; Free keeps the earliest
				// MaximumSelectionCount dates.
				if (selectionStyle == SelectionStyles.Single)
					nCount = 1;

				//if the value passed is a range, calculate and ignore the maximumSelectionCount
				if (selectionStyle == SelectionStyles.Range)
				{
					TimeSpan ts;
					// Range fills consecutive days from the earliest date. Example: Jan 3 and Jan
					// 10 span 7 days, so ts.Days + 1 = 8; with the cap at 7, Jan 3 to Jan 9 are
					// stored.
					ts = value[value.Length - 1].Subtract(value[0]);
					if(ts.Days + 1 > MaximumSelectionCount)
						nCount = MaximumSelectionCount;
					else
						nCount = ts.Days + 1;

					//pick the dates and put them in
					for (int i = 0; i < nCount; i++)
					{
						string s = value[0].AddDays(i).ToShortDateString();
						DateTime d = value[0].AddDays(i);
						selectedDates.Add(s, d);
					}
				}
				else
				{
					// Keys are short date strings, so two entries on the same day within the first
					// nCount make Hashtable.Add throw an ArgumentException.
					for (int i = 0; i < nCount; i++)
					{
						string s = value[i].ToShortDateString();
						selectedDates.Add(s, value[i]);
					}
				}
				//finish copying selected dates

				//set the current to whatever you found first
				DateTime[] d1 = new DateTime[selectedDates.Count];
				selectedDates.Values.CopyTo(d1, 0);
				// Marks cells without drawing. The CurrentDate assignment then rebuilds the cells,
				// reselects from selectedDates whatever lies in the visible 42 days, and
				// refreshes.
				dayMatrixViewer.SelectCells_NoDraw(d1);

				// to put the calendar to date with the FIRST selected date
				this.CurrentDate = d1[0];

				if ((ValueChanged != null) && (!ValueChangingByMatrix))
				{
					ValueChangingByMatrix = false;
					ValueChanged(this, new EventArgs());
				}
			}
		}

		public DateTime TodayDate
		{
			get{return todayDate;}
			set
			{
				// strip the time part and store the rest
				todayDate = DateTime.Parse(value.ToShortDateString());
				// Outlines the new today whatever ShowToday is; the CurrentDate setter below then
				// clears the outline again if showToday is false.
				DoShowToday(true);
				this.CurrentDate = value;
			}
		}

		/// <summary>
		/// A date outside MinimumDate..MaximumDate is dropped silently, with no refill and no
		/// repaint.
		/// </summary>
		public DateTime CurrentDate
		{
			get{return currentDate;}	  
			set
			{
				// don't crap if not in range
				if ((value.Ticks < minimumDate.Ticks) || (value.Ticks > maximumDate.Ticks))
					return;

				// save the needed part of the view for fast processing
				currentDate = value; 

				// fill the matrix
				FillMatrix(currentDate);

				// update the caption
				CaptionText = currentDate.ToString(Thread.CurrentThread.CurrentCulture.DateTimeFormat.YearMonthPattern);

				// the outline (or default) day
				if (showToday)
					DoShowToday(true);
				else
					dayMatrixViewer.ClearOutlinedCells();

				// the matrix has been filled and it is time to restore the selections

				DateTime current_calendarStarts = (DateTime)dayMatrixViewer[0,0].Value;
				// The grid spans cell [0,0] to [5,6], 42 consecutive days; stored dates outside
				// that window stay in selectedDates but are not marked.
				long current_calendarStarts_ticks = current_calendarStarts.Ticks; 
				DateTime current_calendarEnds = (DateTime)dayMatrixViewer[5, 6].Value;
				long current_calendarEnds_ticks = current_calendarEnds.Ticks;

				//restore the previous selections by visiting every individual selected date
				foreach (object dt in selectedDates.Values)
				{
					long dt_ticks = ((DateTime)dt).Ticks;
					if ((dt_ticks >= current_calendarStarts_ticks) &&
						(dt_ticks <= current_calendarEnds_ticks))
					{
						dayMatrixViewer.SelectCell_noDraw(dt, SelectionStyles.Single);
					}
				}

				//okay, the selections done.
				//if the selection style is range, mark the dates between the end selected dates
				if (selectionStyle == SelectionStyles.Range)
				{
					// In Range style, the first and last dates the matrix now reports are
					// re-expanded so the days between them show as selected too.
					object[] values = dayMatrixViewer.Values;
					if (values != null)
					{
						if (values.Length > 1)
							dayMatrixViewer.SelectCells_Range_NoDraw(values[0], values[values.Length - 1]);
					}
				}
				this.Refresh();
			}
		}

		public DateTime MinimumDate
		{
			get{return minimumDate;}	  
			set
			{
				minimumDate = value;
				// Clamping through ticks keeps the time of day and makes sure the CurrentDate
				// setter accepts the value, because it is now at least minimumDate.
				CurrentDate = new DateTime(Math.Max(currentDate.Ticks, minimumDate.Ticks));
			}
		}

		public DateTime MaximumDate
		{
			get{return maximumDate;}	  
			set
			{
				maximumDate = value;
				CurrentDate = new DateTime(Math.Min(currentDate.Ticks, maximumDate.Ticks));
			}
		}

		public int ScrollChange
		{
			get{return scrollChange;}	  
			// Not validated: 0 makes the arrows do nothing and a negative value reverses their
			// direction.
			set{scrollChange = value;}
		}

		public Day FirstDayOfWeek
		{
			get{return firstDayOfWeek;}	  

			set
			{
				// Day numbers Monday as 0 and Sunday as 6 with Default as 7, while DayOfWeek
				// starts at Sunday; GetDayOfWeekPos and RotateHeaders convert between the two by
				// adding one.
				firstDayOfWeek = value;
				RotateHeaders();
				FillMatrix(currentDate);
				if (ShowToday) 
					DoShowToday(true);
				CurrentDate = currentDate;			
			}
		}

		public DateTime[] AnnuallyBoldedDates
		{
			get
			{ 
				// The year of each stored date is ignored; only month and day are matched.
				DateTime[] dt = new DateTime[annuallyBoldedDates.Count]; 
				annuallyBoldedDates.Values.CopyTo(dt, 0); 
				return dt; 
			}
			set
			{
				annuallyBoldedDates.Clear(); 
				// null clears the table and returns without rebuilding or repainting the grid.
				if (value == null) return; 
				for (int i = 0; i < value.Length; i++) 
					annuallyBoldedDates.Add(value[i].Month + "/" + value[i].Day, value[i]); 
				ReflectChanges();
				FillMatrix(currentDate);
				this.Refresh();
			}
		}		

		public DateTime[] BoldedDates
		{
			get
			{ 
				DateTime[] dt = new DateTime[boldedDates.Count]; 
				boldedDates.Values.CopyTo(dt, 0); 
				return dt; 
			}
			set
			{
				boldedDates.Clear(); 
				if (value == null) return; 
				for (int i = 0; i < value.Length; i++) 
					boldedDates.Add(value[i].ToShortDateString(), value[i]);
				ReflectChanges();
				FillMatrix(currentDate);
				this.Refresh();
			}
		}

		public DateTime[] MonthlyBoldedDates
		{
			get
			{ 
				DateTime[] dt = new DateTime[monthlyBoldedDates.Count]; 
				monthlyBoldedDates.Values.CopyTo(dt, 0); 
				return dt; 
			}
			set
			{
				monthlyBoldedDates.Clear(); 
				if (value == null) return; 
				for (int i = 0; i < value.Length; i++) 
					monthlyBoldedDates.Add(value[i].Day, value[i]);
				ReflectChanges();
				FillMatrix(currentDate);
				this.Refresh();
			}
		}

		public SelectionStyles SelectionStyle
		{
			get{return selectionStyle;}
			set
			{
				// Existing entries in selectedDates are kept; only later selections follow the new
				// style.
				selectionStyle = value;
				dayMatrixViewer.SelectionStyle = value;
			}
		}

		public int MaximumSelectionCount
		{
			get{return maximumSelectionCount;}
			set
			{
				// Values below 1 become 7, for example 0 or -3.
				if (value < 1) value = 7;
				maximumSelectionCount = value;
				dayMatrixViewer.MaximumSelectionCount = value;
			}
		}
		#endregion

		#region private methods
		/// <summary>
		/// All sizes are fractions of the current size. Example 152x152: matrix 152x86 at top 36,
		/// ColumnWidth 21, RowHeight 13, buttons 48x22 at top 129, navigatorBarHeight 18, and
		/// width0_withWeekNumbers 173.
		/// </summary>
		private void CalculateBounds() 
		{
			dayMatrixViewer.Size = new System.Drawing.Size(Width, (int)(Height * 0.57));
			dayMatrixViewer.Top = (int)(Height * 0.24);

			dayMatrixViewer.ColumnWidth = (int)(dayMatrixViewer.Width * 0.14);
			dayMatrixViewer.RowHeight = (int)(dayMatrixViewer.Height * 0.16);
			
			width0_withWeekNumbers = Width + dayMatrixViewer.ColumnWidth;
			
			buttonToday.Width = (int)(Width * 0.32);
			buttonToday.Height = (int)(Height * 0.15);
			buttonToday.Top = (int)(Height * 0.85);
			
			buttonNone.Left = Width - buttonNone.Width;
			buttonNone.Size = buttonToday.Size;
			buttonNone.Top = buttonToday.Top;
			
			navigatorBarHeight = (int)(Height * 0.12);

			// With week numbers on, the control is widened and the matrix moves one column right.
			if(weekNumbers)
			{
				Width = width0_withWeekNumbers;
				dayMatrixViewer.Left = dayMatrixViewer.ColumnWidth;
			}
			else
			{ 
				dayMatrixViewer.Left = 0; 
			}
		}

		/// <summary>
		/// reflects the change in dates in given hashtables to matrix bold flag
		/// </summary>
		private void ReflectChanges()
		{
			for (int i = 0; i < 6; i++)
			{
				for (int j = 0; j < 7; j++)
				{
					DateTime dt = (DateTime)dayMatrixViewer[i, j].Value;
					if ((annuallyBoldedDates.ContainsKey(dt.Month.ToString() + "/" + dt.Day.ToString()))
						|| (boldedDates.ContainsKey(dt.ToShortDateString())))
					{
						dayMatrixViewer[i, j].Bold = true;
					}
					else
					{
						dayMatrixViewer[i, j].Bold = false;
					}

				}
			}
		}

		/// <summary>
		/// populates the matrix according to date passed and also calculates other necessary local variables
		/// </summary>
		/// <param name="d">DateTime to use in filling matrix</param>
		private void FillMatrix(DateTime d)
		{
			DateTime cellDate = new DateTime(d.Year, d.Month, 1); 
			int nFDM = GetDayOfWeekPos(cellDate.DayOfWeek); 
			cellDate = cellDate.AddDays(-1 * nFDM); 
			firstMonthDayPos = nFDM;

			// When the month starts in the first column, the grid shifts back a week so the first
			// row always holds days of the previous month. Example: September 2024 starts on
			// Sunday, so the grid starts Aug 25 and firstMonthDayPos = 7. Six rows still fit,
			// since at most 31 + 7 = 38 of the 42 indices are needed.
			if (nFDM == 0)
			{
				cellDate = cellDate.AddDays(-7);
				firstMonthDayPos += 7;
			}

			lastMonthDayPos = DateTime.DaysInMonth(d.Year, d.Month) + firstMonthDayPos;

			int i1 = 0;
			for(int i = 0; i < 6; i ++)
			{	
				// Week numbers take the row's first date, the culture's week rule and Monday as
				// first day, whatever first day the grid shows.
				int nWN = Thread.CurrentThread.CurrentCulture.Calendar.GetWeekOfYear(cellDate, Thread.CurrentThread.CurrentCulture.DateTimeFormat.CalendarWeekRule, DayOfWeek.Monday);
				strWeekNumbers[i] = nWN.ToString();
				for(int j = 0; j < 7; j++) 
				{
					dayMatrixViewer[i, j] = new MatrixCell(j, i, cellDate.Day.ToString(), Font, cellDate);
			
					// A cell is active only inside the month and within MinimumDate..MaximumDate;
					// other cells keep the MatrixCell default brush.
					if ((i1 >= firstMonthDayPos) && (i1 < lastMonthDayPos) && (cellDate <= MaximumDate) && (cellDate >= MinimumDate))
					{
						dayMatrixViewer[i, j].Brush = SystemBrushes.ControlText;
						dayMatrixViewer[i, j].ActiveDay = true;
					}

					if (annuallyBoldedDates.ContainsKey(cellDate.Month + "/" + cellDate.Day))
						dayMatrixViewer[i, j].Bold = true;

					if (boldedDates.ContainsKey(cellDate.ToShortDateString()))
						dayMatrixViewer[i, j].Bold = true;

					if (monthlyBoldedDates.ContainsKey(cellDate.Day))
						dayMatrixViewer[i, j].Bold = true;
					
					cellDate = cellDate.AddDays(1);
					i1++;
				}
			}
			dayMatrixViewer.ActiveStart = firstMonthDayPos;
			dayMatrixViewer.ActiveEnd = lastMonthDayPos;
		}

		private void FillHeaders()
		{
			// AbbreviatedDayNames runs from Sunday; RotateHeaders reorders the result afterwards.
			// Modes other than the two handled cases leave dayHeaders unchanged.
			string[] days = Thread.CurrentThread.CurrentCulture.DateTimeFormat.AbbreviatedDayNames;
			int i;
			switch (dayOfWeekAbbreviations)
			{
				case DayOfWeekAbbreviations.UseFirstLetter:
					for (i = 0; i < 7; i++)
						dayHeaders[i] = days[i].Substring(0,1).ToUpper();
					break;
				case DayOfWeekAbbreviations.UseAbbreviatedName:
					for (i = 0; i < 7; i++)
						dayHeaders[i] = days[i];
					break;
				default:
					break;
			}
		}

		/// <summary>
		/// Returns the column 0..6 where the given weekday falls; Day values go through +1 mod 7,
		/// so Day.Sunday (6) maps to DayOfWeek.Sunday (0).
		/// </summary>
		private int GetDayOfWeekPos(DayOfWeek day)
		{
			int dayIndex = (int)day;
			int firstDay = (int)firstDayOfWeek;

			if (firstDay == (int)System.Windows.Forms.Day.Default)
				firstDay = (int)Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
			else
				firstDay = (firstDay + 1) % 7;

			// Example: with firstDay = 1, Sunday (0) gives 7 - (1 - 0) = 6, the column after Saturday (6)
			// which gets 6 - 1 = 5.
			if (dayIndex >= firstDay) 
				return dayIndex - firstDay;
			else 
				return 7 - (firstDay - dayIndex);
		}

		private void RotateHeaders()
		{
			int firstDay = 0;

			if (firstDayOfWeek == System.Windows.Forms.Day.Default)
			{
				firstDay = (int)Thread.CurrentThread.CurrentCulture.DateTimeFormat.FirstDayOfWeek;
			}
			else
			{
				// Not wrapped with mod 7: Day.Sunday gives 7, which skips the first loop and makes
				// the second copy the Sunday-first order unchanged; Day.Monday gives 1, moving
				// Sunday to the last column.
				firstDay = (int)firstDayOfWeek + 1;
			}

			// FillHeaders writes Sunday-first order, so the rotation has to follow every refill.
			FillHeaders();
			string[] unrotated = (string[])dayHeaders.Clone();

			for (int i = firstDay; i < 7; i++)
				dayHeaders[i - firstDay] = unrotated[i];

			for (int i = 0; i < firstDay; i ++)
				dayHeaders[7 - firstDay + i] = unrotated[i];
		}
	
		private void DoShowToday(bool visible) 
		{
			if (visible)
				dayMatrixViewer.OutlineCell(todayDate);
			else
				dayMatrixViewer.ClearOutlinedCells();
		}
		#endregion

		//========================================= EVENT HANDLERS =======================================
		#region private events
		private void buttonPressed(NavigatorButton b)
		{
			// AddMonths clamps the day, so Jan 31 moved by one month shows February; the move is
			// ignored when it leaves the allowed range.
			if (b == NavigatorButton.Left)
				CurrentDate = currentDate.AddMonths(-1 * scrollChange);
			else
				if (b == NavigatorButton.Right)
					CurrentDate = currentDate.AddMonths(scrollChange);
		}
     
		private void buttonToday_Click(object sender, EventArgs e)
		{
			// Suppresses ValueChanged from the Values setter. The Today value then goes through
			// the normal selection rules, and the matrix raises its own selection notification
			// instead.
			ValueChangingByMatrix = true;
			this.Value = todayDate;
			this.dayMatrixViewer.RaiseSelectionChanged();
		}

		private void buttonNone_Click(object sender, EventArgs e)
		{
			// The parent must be an ELCalendar here; when its NullType is NoNulls, None behaves like
			// Today.
			if(((ELCalendar)this.Parent).NullType == NullTypes.NoNulls)
			{
				buttonToday_Click(sender, e);
				return;
			}
			// Clears every selected date and all marked cells, repaints, and then notifies through
			// the matrix in the same way as Today.
			ValueChangingByMatrix = true;
			this.Value = null;
			this.dayMatrixViewer.RaiseSelectionChanged();
		}

		private void infoTextPressed(MouseEventArgs e)
		{
			// A default date (year 1) is swapped for today, because AddMonths(-3) below year 1
			// would throw; the field is assigned directly, so the grid is not rebuilt.
			if (currentDate.Year == 1)
				currentDate = todayDate;

			// Seven months with the current one in the middle, at index 3.
			string[] strArr = new string[] {currentDate.AddMonths(-3).ToString(yearMonthPattern), 
											   currentDate.AddMonths(-2).ToString(yearMonthPattern), 
											   currentDate.AddMonths(-1).ToString(yearMonthPattern), 
											   currentDate.ToString(yearMonthPattern),
											   currentDate.AddMonths(1).ToString(yearMonthPattern),	
											   currentDate.AddMonths(2).ToString(yearMonthPattern),
											   currentDate.AddMonths(3).ToString(yearMonthPattern)};

			_selector.SetValues(strArr);

			_selector.ItemHeight = MyCaptionInnerRectangle.Height;
			_selector.Width = MyCaptionInnerRectangle.Width;
			Point topLeftPoint = this.PointToScreen(MyCaptionInnerRectangle.Location);
			// Moves the popup up by three items plus one pixel. Example: ItemHeight 16 gives
			// captionTop - 49, so the fourth item, the current month, covers the caption.
			topLeftPoint.Y = topLeftPoint.Y - _selector.ItemHeight * 3 - 1;
			_selector.Location = topLeftPoint;

			if (MyMainForm == null)
				MyMainForm = this.FindTopMostControl();

			if (MyMainForm != null)
			{
				NoDeactivateWindow w = null;
				// Only the first popup wraps the main form handle; the wrapper is released right
				// after ShowNA and the flag is cleared.
				if (firstTimeShowingPopup)      // first time bug fix
					w = new NoDeactivateWindow(MyMainForm.Handle);
				if (MyDropDownParent != null)
				    MyDropDownParent.AutoClose = false;
				_selector.ShowNA(); 
				if (firstTimeShowingPopup)  // first time bug fix 
				{
					w.ReleaseHandle();
					w = null;
					firstTimeShowingPopup = false;
				}
			}
			else
			{
				// With no top-level control found, the selector is shown normally and takes mouse
				// capture.
				if (MyDropDownParent != null)
				    MyDropDownParent.AutoClose = false;
				_selector.Show();
				_selector.Capture = true;
			}
		}

		private void _selector_VisibleChanged(object sender, EventArgs e)
		{
			// Restores the host drop-down's auto-closing once the selector hides.
			if (!_selector.Visible)
			{
				if (MyDropDownParent != null)
				    MyDropDownParent.AutoClose = true;
			}
		}
	    
		private void _selector_SelectedIndex(int Index)
		{
			string strTemp = _selector.Item(Index);
			// Parses the year-month text back into a date under the current culture; CurrentDate
			// still rejects months outside the allowed range.
			CurrentDate = DateTime.Parse(strTemp);
		}

		private void _selectorUpHandler(string current)
		{
			DateTime month = DateTime.Parse(current);
			// Rebuilds the list with the given month at index 1, from one month before it to five
			// after.
			string[] strArr = new string[] {month.AddMonths(-1).ToString(yearMonthPattern), 
											   month.ToString(yearMonthPattern),
											   month.AddMonths(1).ToString(yearMonthPattern),	
											   month.AddMonths(2).ToString(yearMonthPattern),
											   month.AddMonths(3).ToString(yearMonthPattern),
											   month.AddMonths(4).ToString(yearMonthPattern),
											   month.AddMonths(5).ToString(yearMonthPattern)};
			_selector.UpDateValues(strArr);
		}
	    
		private void _selectorDownHandler(string current)
		{
			DateTime month = DateTime.Parse(current);
			// Rebuilds the list with the given month at index 5, from five months before it to one
			// after.
			string[] strArr = new string[] {month.AddMonths(-5).ToString(yearMonthPattern), 
											   month.AddMonths(-4).ToString(yearMonthPattern), 
											   month.AddMonths(-3).ToString(yearMonthPattern), 
											   month.AddMonths(-2).ToString(yearMonthPattern),
											   month.AddMonths(-1).ToString(yearMonthPattern),	
											   month.ToString(yearMonthPattern),
											   month.AddMonths(1).ToString(yearMonthPattern)};
			_selector.UpDateValues(strArr);
		}

		private void daysMatrixViewer_CellSelected(MatrixCell cell)
		{
			DateTime dt = (DateTime)cell.Value;
			switch (selectionStyle)
			{
				// Single replaces the selection with the clicked date. Clicking a day of the
				// neighbouring month moves the view there, and the CurrentDate setter reselects it
				// from selectedDates.
				case SelectionStyles.Single:
					selectedDates.Clear();
					selectedDates.Add(dt.ToShortDateString(), dt);
					if (dt.Month != currentDate.Month)
					{
						CurrentDate = dt; 
					}
					break;
				case SelectionStyles.Range:
					selectedDates.Clear();
					// Range copies whatever dates the matrix now reports as selected.
					object[] values = dayMatrixViewer.Values;
					if (values != null)
					{
						for (int i = 0; i < values.Length; i++)
						{
							DateTime a = (DateTime)values[i];
							selectedDates.Add(a.ToShortDateString(), a);
						}
					}
					break;
				case SelectionStyles.Free:
					// Free toggles: a nonzero State adds the date if it is not already there, and
					// zero removes it; none of these branches raises ValueChanged.
					if (cell.State != 0){
						string key = ((DateTime)cell.Value).ToShortDateString();
						if (!selectedDates.ContainsKey(key)) 
							selectedDates.Add(key, cell.Value);
					}else{
						string k1 =  ((DateTime)cell.Value).ToShortDateString();
						selectedDates.Remove(k1);
					}
					break;
				default:
					break;
			}
		}
		#endregion

		//======================================= EVENT METHODS ==========================================
		#region event methods
		private void OnButtonPressed(NavigatorButton b)
		{
			if(ButtonPressed != null)
				ButtonPressed(b);
		}
	    
		private void OnInfoTextPressed(MouseEventArgs e)
		{
			if(InfoTextPressed != null)
				InfoTextPressed(e);
		}
		#endregion

		//======================================= PRIVATE METHODS ========================================
		#region private methods
		private void DrawCaptionArrow(System.Drawing.Graphics MyGraphics, Rectangle MyRectangle, System.Windows.Forms.LeftRightAlignment MyArrowAlignment)
		{
			// Centers a 5x9 pixel box in the rectangle. Example: the 14x18 left box at (1,1) gives
			// x = 4 + 1 = 5 and y = 4 + 1 = 5.
			int locationY = (MyRectangle.Height - 9) / 2 + MyRectangle.Top;
			int locationX = (MyRectangle.Width - 5) / 2 + MyRectangle.Left;

			if (MyArrowAlignment == System.Windows.Forms.LeftRightAlignment.Left)
			{
				// Vertical strokes grow from 3 to 9 pixels toward the right, plus a horizontal
				// stroke, forming a triangle that points left; the other branch mirrors it.
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX, locationY + 4, locationX + 4, locationY + 4);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 1, locationY + 3, locationX + 1, locationY + 5);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 2, locationY + 2, locationX + 2, locationY + 6);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 3, locationY + 1, locationX + 3, locationY + 7);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 4, locationY, locationX + 4, locationY + 8);
			}
			else
			{
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX, locationY + 4, locationX + 4, locationY + 4);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX, locationY, locationX, locationY + 8);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 1, locationY + 1, locationX + 1, locationY + 7);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 2, locationY + 2, locationX + 2, locationY + 6);
				MyGraphics.DrawLine(System.Drawing.SystemPens.ControlText, locationX + 3, locationY + 3, locationX + 3, locationY + 5);
			}
		}

		/// <summary>
		/// The old pen and brushes are disposed before new ones replace them, since the matrix
		/// holds them between paints.
		/// </summary>
		private void AdjustMatrixPenBrush()
		{
			if (this.dayMatrixViewer.MyTodayPen != null)
				this.dayMatrixViewer.MyTodayPen.Dispose();

			if (this.dayMatrixViewer.MyBackBrush != null)
				this.dayMatrixViewer.MyBackBrush.Dispose();

			if (this.dayMatrixViewer.MyForeBrush != null)
				this.dayMatrixViewer.MyForeBrush.Dispose();

			if (this.dayMatrixViewer.MyBoldBrush != null)
				this.dayMatrixViewer.MyBoldBrush.Dispose();

			switch (this.PVisualStyle)
			{
				case Common.ControlVisualStyles.Office2007:
					this.dayMatrixViewer.MyBackBrush = new SolidBrush(System.Drawing.Color.FromArgb(255, 219, 117));
					this.dayMatrixViewer.MyForeBrush = new SolidBrush(SystemColors.ControlText);
					this.dayMatrixViewer.MyTodayPen = new Pen(System.Drawing.Color.FromArgb(251, 140, 60));
					this.dayMatrixViewer.MyBoldBrush = new SolidBrush(SystemColors.ControlText);
					break;
				case Common.ControlVisualStyles.Office2003:
					dayMatrixViewer.MyBackBrush = new SolidBrush(Office2003Colors.ButtonBarSelectedBegin);
					dayMatrixViewer.MyForeBrush = new SolidBrush(SystemColors.ControlText);
					dayMatrixViewer.MyTodayPen = new Pen(Color.DarkRed);
					dayMatrixViewer.MyBoldBrush = new SolidBrush(SystemColors.ControlText);
					break;
				// Custom builds the four objects from the colors set through the public
				// properties.
				case Common.ControlVisualStyles.Custom:
					this.dayMatrixViewer.MyBackBrush = new SolidBrush(this.PSelectionBackColor);
					this.dayMatrixViewer.MyForeBrush = new SolidBrush(this.PSelectionForeColor);
					this.dayMatrixViewer.MyTodayPen = new Pen(this.PTodayBorderColor);
					this.dayMatrixViewer.MyBoldBrush = new SolidBrush(this.PBoldDateColor);
					break;
			}

			Invalidate(true);
		}

		private void AdjustButtons()
		{
			Size calSize = Size.Empty;
			//both buttons are ON
			if((buttonToday.Visible) && (buttonNone.Visible))
			{	
				// Both buttons share Top and Size from CalculateBounds, so buttonToday's bottom
				// sets the height even when only None is visible. Example: top 129 plus height 22
				// gives height 152.
				calSize = new Size(base.Width, buttonToday.Bottom + 1);
				buttonToday.Location = new Point(0, buttonToday.Top);
				buttonNone.Location = new Point(base.Width - buttonNone.Width, buttonNone.Top);
			}
			else
				if((buttonToday.Visible) || (buttonNone.Visible))
				{
					calSize = new Size(base.Width, buttonToday.Bottom + 1);
					if(buttonToday.Visible)
						buttonToday.Location = new Point((base.Width - buttonToday.Width) / 2, buttonToday.Top);
					else
						buttonNone.Location = new Point((base.Width - buttonNone.Width) / 2, buttonNone.Top);
				}
				else
				{
					// With no buttons, the control ends at the bottom of the matrix.
					calSize = new Size(base.Width, dayMatrixViewer.Bounds.Bottom);
				}

			if (!calSize.Equals(base.Size))
				base.Size = calSize;
	
			this.buttonToday.TextStyle.Font = this.Font;
			this.buttonNone.TextStyle.Font = this.Font;
		}
		#endregion


		/// <summary>
		/// The two caption arrows reported through ButtonPressed.
		/// </summary>
		internal enum NavigatorButton
		{
			Left,
			Right
		}
	}
}
