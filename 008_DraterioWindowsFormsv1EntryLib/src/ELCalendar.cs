using System;

using System.Reflection;
using System.Drawing;
using System.Drawing.Design;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	/// <summary>
	/// Represents the Calendar Control.
	/// </summary>
	[ToolboxItem(true)]
	[LicenseProvider(typeof(KWF1LicenseProvider))]
	[DefaultBindingProperty("Value")]
	[Designer(typeof(Design.ELCalendarDesigner))]
	[ToolboxBitmap(typeof(ELCalendar), "ELCalendar.ico")]
	public class ELCalendar : KPanelControlBase
	{
		/// <summary>
		/// Occurs when selected dates are changed by user interaction (Key/Mouse).
		/// </summary>
		[Description("Occurs when selected dates are changed by user interaction (Key/Mouse).")]
		public event EventHandler SelectionChanged;

		/// <summary>
		/// Occurs when selected dates changed with Value/Values properties.
		/// </summary>
		[Description("Occurs when selected dates changed with Value/Values properties.")]
		public event EventHandler DatesChanged;

		/// <summary>
		/// This is the inner calendar that does the drawing and selecting; most public properties
		/// pass through to it.
		/// </summary>
		internal CalendarControl MyCalendarControl = new CalendarControl();
		internal bool IsDropDownControl = false;
		protected CalendarButtonVisualStyles PButtonVisualStyle = CalendarButtonVisualStyles.Office2007;
		protected NullTypes PNullType = NullTypes.NoNulls;
		protected Office2007Schemes POffice2007Scheme = Office2007Schemes.Blue;

		/// <summary>
		/// Snapshot of the last seen selection, used to tell whether a change event carries new
		/// dates.
		/// </summary>
		private DateTime[] MyLastValue;

		/// <summary>
		/// Initializes a new instance of the ELCalendar class.
		/// </summary>
		public ELCalendar()
		{
			// The license check runs only when the calendar is created from another assembly;
			// instances built inside this library skip it.
			if (Assembly.GetCallingAssembly() != typeof(ELCalendar).Assembly)
			{
				KWF1LicenseProvider.CheckLicense(typeof(ELCalendar), this);
			}
			SetStyle(ControlStyles.ContainerControl, false);
			SetStyle(ControlStyles.Selectable, true);
			// Start with today selected so the default NullType of NoNulls holds from the first
			// moment.
			MyCalendarControl.Values = new DateTime[] { MyCalendarControl.TodayDate };
			// Clone gives the snapshot its own array, so later changes to the Values array do not
			// also change the snapshot used by CompareLastValues.
			this.MyLastValue = (DateTime[])MyCalendarControl.Values.Clone();
			MyCalendarControl.SizeChanged += new EventHandler(MyCalendarControl_SizeChanged);
			MyCalendarControl.ValueChanged += new EventHandler(MyCalendarControl_ValueChanged);
			MyCalendarControl.dayMatrixViewer.SelectionChanged += new EventHandler(MyCalendarControl_SelectionChanged);
			this.Controls.Add(this.MyCalendarControl);
		}

		#region Public Properties

		/// <summary>
		/// Indicates the VisualStyle of the buttons in Calendar.
		/// </summary>
		[Description("Indicates the VisualStyle of the buttons in Calendar."), Category("Appearance"), DefaultValue(CalendarButtonVisualStyles.Office2007)]
		public CalendarButtonVisualStyles ButtonVisualStyle
		{
			get { return this.PButtonVisualStyle; }
			set
			{
				this.PButtonVisualStyle = value;
				// The Office2007 scheme is passed to the buttons only in the Office2007 style. The
				// Office2007Scheme setter pushes it to them in every style.
				if (this.PButtonVisualStyle == CalendarButtonVisualStyles.Office2007)
				{
					this.MyCalendarControl.buttonToday.VisualStyle = ButtonVisualStyles.Office2007;
					this.MyCalendarControl.buttonNone.VisualStyle = ButtonVisualStyles.Office2007;
					this.MyCalendarControl.buttonToday.Office2007Scheme = this.POffice2007Scheme;
					this.MyCalendarControl.buttonNone.Office2007Scheme = this.POffice2007Scheme;
				}
				else if (this.PButtonVisualStyle == CalendarButtonVisualStyles.Office2003)
				{
					this.MyCalendarControl.buttonToday.VisualStyle = ButtonVisualStyles.Office2003;
					this.MyCalendarControl.buttonNone.VisualStyle = ButtonVisualStyles.Office2003;
				}
				else
				{
					this.MyCalendarControl.buttonToday.VisualStyle = ButtonVisualStyles.System;
					this.MyCalendarControl.buttonNone.VisualStyle = ButtonVisualStyles.System;
				}
			}
		}

		/// <summary>
		/// Indicates the Office2007 Color Scheme to be used by the Control if VisualStyle is Office2007.
		/// </summary>
		[Description("Indicates the Office2007 Color Scheme to be used by the Control if VisualStyle is Office2007."), Category("Appearance"), DefaultValue(Office2007Schemes.Blue)]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return this.POffice2007Scheme;
			}
			set
			{
				// The scheme is stored here as well as in the inner calendar and both buttons, so
				// ButtonVisualStyle can apply it again later.
				this.POffice2007Scheme = value;
				this.MyCalendarControl.Office2007Scheme = this.POffice2007Scheme;
				this.MyCalendarControl.buttonToday.Office2007Scheme = this.POffice2007Scheme;
				this.MyCalendarControl.buttonNone.Office2007Scheme = this.POffice2007Scheme;
			}
		}

		/// <summary>
		/// Indicates the VisualStyle of the Control.
		/// </summary>
		[Category("Appearance"), Description("Indicates the VisualStyle of the Control."), DefaultValue(ControlVisualStyles.Office2007)]
		public ControlVisualStyles VisualStyle
		{
			get { return MyCalendarControl.VisualStyle; }
			set { MyCalendarControl.VisualStyle = value; }
		}

		/// <summary>
		/// Causes the control to be drawn themed on supported environments.
		/// </summary>
		[Category("Appearance"), Description("Causes the control to be drawn themed on supported environments."), DefaultValue(true)]
		public bool EnableThemes
		{
			get { return MyCalendarControl.EnableThemes; }
			set 
			{ 
				// The Today and None buttons get the same setting, so they are themed like the
				// calendar.
				MyCalendarControl.EnableThemes = value;
				MyCalendarControl.buttonToday.EnableThemes = value;
				MyCalendarControl.buttonNone.EnableThemes = value;
			}
		}

		/// <summary>
		/// Indicates the BackgroundStyle of the Calendar Caption.
		/// </summary>
		[Category("Appearance"), Description("Indicates the BackgroundStyle of the Calendar Caption."), DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public PaintStyle CaptionBackgroundStyle
		{
			get { return MyCalendarControl.CaptionBackgroundStyle; }
			set { MyCalendarControl.CaptionBackgroundStyle = value;MyCalendarControl.CaptionBackgroundStyle.Parent = this; }
		}

		#region Today Rectangle

		/// <summary>
		/// Indicates the BorderColor of the Today rectangle.
		/// </summary>
		[Category("Appearance"), Description("Indicates the BorderColor of the Today rectangle.")]
		public Color TodayBorderColor
		{
			get { return MyCalendarControl.TodayBorderColor; }
			set { MyCalendarControl.TodayBorderColor = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the TodayBorderColor property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeTodayBorderColor()
		{
			// This default must match the one used by ResetTodayBorderColor, or the designer would
			// write a value that Reset removes.
			return (!this.MyCalendarControl.TodayBorderColor.Equals(Color.DarkRed));
		}
		/// <summary>
		/// Resets the TodayBorderColor property to default value.
		/// </summary>
		public void ResetTodayBorderColor()
		{
			this.TodayBorderColor = Color.DarkRed;
		}

		#endregion

		#region SelectionColor

		/// <summary>
		/// Indicates the BackColor of the selected item.
		/// </summary>
		[Category("Appearance"), Description("Indicates the BackColor of the selected item.")]
		public Color SelectionBackColor
		{
			get { return MyCalendarControl.SelectionBackColor; }
			set { MyCalendarControl.SelectionBackColor = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the SelectionBackColor property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeSelectionBackColor()
		{
			// The default is SystemColors.Highlight, matching ResetSelectionBackColor.
			return (!this.MyCalendarControl.SelectionBackColor.Equals(SystemColors.Highlight));
		}
		/// <summary>
		/// Resets the SelectionBackColor property to default value.
		/// </summary>
		public void ResetSelectionBackColor()
		{
			this.SelectionBackColor = SystemColors.Highlight;
		}

		/// <summary>
		/// Indicates the ForeColor of the selected item.
		/// </summary>
		[Category("Appearance"), Description("Indicates the ForeColor of the selected item.")]
		public Color SelectionForeColor
		{
			get { return MyCalendarControl.SelectionForeColor; }
			set { MyCalendarControl.SelectionForeColor = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the SelectionForeColor property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeSelectionForeColor()
		{
			// The default is SystemColors.HighlightText, matching ResetSelectionForeColor.
			return (!this.MyCalendarControl.SelectionForeColor.Equals(SystemColors.HighlightText));
		}
		/// <summary>
		/// Resets the SelectionForeColor property to default value.
		/// </summary>
		public void ResetSelectionForeColor()
		{
			this.SelectionForeColor = SystemColors.HighlightText;
		}

		#endregion

		#region Bolded Dates

		/// <summary>
		/// Indicates the color for Bold dates.
		/// </summary>
		[Category("Appearance"), Description("Indicates the color for Bold dates.")]
		public Color BoldDateColor
		{
			get { return MyCalendarControl.BoldDateColor; }
			set { MyCalendarControl.BoldDateColor = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the BoldDateColor property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeBoldDateColor()
		{
			// The default is SystemColors.ControlText, matching ResetBoldDateColor.
			return (!this.MyCalendarControl.BoldDateColor.Equals(SystemColors.ControlText));
		}
		/// <summary>
		/// Resets the BoldDateColor property to default value.
		/// </summary>
		public void ResetBoldDateColor()
		{
			this.BoldDateColor = SystemColors.ControlText;
		}

		#endregion

		/// <summary>
		/// Indicates the Font of the Control text.
		/// </summary>
		[Browsable(true), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public new Font Font
		{
			get { return base.Font; }
			// The inner calendar is given the font directly, so this control and the inner
			// calendar stay in step.
			set { base.Font = value; MyCalendarControl.Font = value; }
		}

		// Memebrs from BoldedDates

		/// <summary>
		/// Indicates the AnnuallyBoldedDates.
		/// </summary>
		[Category("Behavior"), Description("Indicates the AnnuallyBoldedDates.")]
		public DateTime[] AnnuallyBoldedDates
		{
			get { return MyCalendarControl.AnnuallyBoldedDates; }
			set { MyCalendarControl.AnnuallyBoldedDates = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the AnnuallyBoldedDates property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeAnnuallyBoldedDates()
		{
			// An empty array is the default, so only a non-empty list is serialized.
			// ResetAnnuallyBoldedDates restores an empty array.
			return !(MyCalendarControl.AnnuallyBoldedDates.Length == 0);
		}
		/// <summary>
		/// Resets the AnnuallyBoldedDates property to default value.
		/// </summary>
		public void ResetAnnuallyBoldedDates()
		{
			this.AnnuallyBoldedDates = new DateTime[0];
		}


		/// <summary>
		/// Indicates the MonthlyBoldedDates.
		/// </summary>
		[Category("Behavior"), Description("Indicates the MonthlyBoldedDates.")]
		public DateTime[] MonthlyBoldedDates
		{
			get { return MyCalendarControl.MonthlyBoldedDates; }
			set { MyCalendarControl.MonthlyBoldedDates = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the MonthlyBoldedDates property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeMonthlyBoldedDates()
		{
			return !(MyCalendarControl.MonthlyBoldedDates.Length == 0);
		}
		/// <summary>
		/// Resets the MonthlyBoldedDates property to default value.
		/// </summary>
		public void ResetMonthlyBoldedDates()
		{
			this.MonthlyBoldedDates = new DateTime[0];
		}

		/// <summary>
		/// Indicates the BoldedDates.
		/// </summary>
		[Category("Behavior"), Description("Indicates the BoldedDates.")]
		public DateTime[] BoldedDates
		{
			get { return MyCalendarControl.BoldedDates; }
			set { MyCalendarControl.BoldedDates = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the BoldedDates property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeBoldedDates()
		{
			return !(MyCalendarControl.BoldedDates.Length == 0);
		}
		/// <summary>
		/// Resets the BoldedDates property to default value.
		/// </summary>
		public void ResetBoldedDates()
		{
			this.BoldedDates = new DateTime[0];
		}

		/// <summary>
		/// Indicates the date used as Today Date.
		/// </summary>
		[Category("Behavior"), Description("Indicates the date used as Today Date.")]		
		public DateTime TodayDate
		{
			get { return MyCalendarControl.TodayDate; }
			set { MyCalendarControl.TodayDate = value; }
		}

		/// <summary>
		/// Indicates the format for Day of the week.
		/// </summary>
		[Category("Behavior"), Description("Indicates the format for Day of the week."), DefaultValue(DayOfWeekAbbreviations.UseFirstLetter)]
		public DayOfWeekAbbreviations DayOfWeekAbbreviation
		{
			get { return MyCalendarControl.DayOfWeekAbbreviation; }
			set { MyCalendarControl.DayOfWeekAbbreviation = value; }
		}

		/// <summary>
		/// Indicates the first day of the week shown in calendar.
		/// </summary>
		[Category("Behavior"), Description("Indicates the first day of the week shown in calendar."), DefaultValue(Day.Default)]
		public Day FirstDayOfWeek
		{
			get { return MyCalendarControl.FirstDayOfWeek; }
			set { MyCalendarControl.FirstDayOfWeek = value; }
		}

		#region Date Range

		/// <summary>
		/// Indicates the Maximum Date value that Calendar will accept.
		/// </summary>
		[Category("Behavior"), Description("Indicates the Maximum Date value that Calendar will accept.")]
		public DateTime MaximumDate
		{
			get { return MyCalendarControl.MaximumDate; }
			set { MyCalendarControl.MaximumDate = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the MaximumDate property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeMaximumDate()
		{
			// The default upper limit is 9998-12-31 and must match ResetMaximumDate.
			return !(MyCalendarControl.MaximumDate == new DateTime(9998, 12, 31));
		}
		/// <summary>
		/// Resets the MaximumDate property to default value.
		/// </summary>
		public void ResetMaximumDate()
		{
			this.MaximumDate = new DateTime(9998, 12, 31);
		}

		/// <summary>
		/// Indicates the Minimum Date value that Calendar will accept.
		/// </summary>
		[Category("Behavior"), Description("Indicates the Minimum Date value that Calendar will accept.")]
		public DateTime MinimumDate
		{
			get { return MyCalendarControl.MinimumDate; }
			set { MyCalendarControl.MinimumDate = value; }
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the MinimumDate property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeMinimumDate()
		{
			// The default lower limit is 1753-01-01 and must match ResetMinimumDate.
			return !(MyCalendarControl.MinimumDate == new DateTime(1753, 1, 1));
		}
		/// <summary>
		/// Resets the MinimumDate property to default value.
		/// </summary>
		public void ResetMinimumDate()
		{
			this.MinimumDate = new DateTime(1753, 1, 1);
		}

		#endregion

		/// <summary>
		/// Indicates the maximum number of days can be selected in the calendar control.
		/// </summary>
		[Category("Behavior"), Description("Indicates the maximum number of days can be selected in the calendar control."), DefaultValue(7)]
		public int MaximumSelectionCount
		{
			get { return MyCalendarControl.MaximumSelectionCount; }
			set { MyCalendarControl.MaximumSelectionCount = value; }
		}

		/// <summary>
		/// Indicates the scroll rate for the calendar control.
		/// </summary>
		[Category("Behavior"), Description("Indicates the scroll rate for the calendar control."), DefaultValue(1)]
		public int ScrollChange
		{
			get { return MyCalendarControl.ScrollChange; }
			set { MyCalendarControl.ScrollChange = value; }
		}

		/// <summary>
		/// Indicates the date selection mode of the calendar control as single, range or free.
		/// </summary>
		[Category("Behavior"), Description("Indicates the date selection mode of the calendar control as single, range or free."), DefaultValue(SelectionStyles.Single)]
		public SelectionStyles SelectionStyle
		{
			get { return MyCalendarControl.SelectionStyle; }
			set { MyCalendarControl.SelectionStyle = value; }
		}

		/// <summary>
		/// Indicates None button should be shown.
		/// </summary>
		[Category("Behavior"), Description("Indicates None button should be shown."), DefaultValue(true)]
		public bool ShowNoneButton
		{
			get { return MyCalendarControl.ShowNoneButton; }
			set { MyCalendarControl.ShowNoneButton = value; }
		}

		/// <summary>
		/// Indicates Today button should be shown.
		/// </summary>
		[Category("Behavior"), Description("Indicates Today button should be shown."), DefaultValue(true)]
		public bool ShowTodayButton
		{
			get { return MyCalendarControl.ShowTodayButton; }
			set { MyCalendarControl.ShowTodayButton = value; }
		}

		/// <summary>
		/// Indicates whether Today rectangle should be shown.
		/// </summary>
		[Category("Behavior"), Description("Indicates whether Today rectangle should be shown."), DefaultValue(true)]
		public bool ShowTodayRectangle
		{
			get { return MyCalendarControl.ShowToday; }
			set { MyCalendarControl.ShowToday = value; }
		}

		/// <summary>
		/// Indicates whether Week number should be shown.
		/// </summary>
		[Category("Behavior"), Description("Indicates whether Week number should be shown."), DefaultValue(false)]
		public bool ShowWeekNumbers
		{
			get { return MyCalendarControl.WeekNumbers; }
			set { MyCalendarControl.WeekNumbers = value; }
		}

		/// <summary>
		/// Indicates whether Null values should be allowed and how.
		/// </summary>
		[Category("Behavior"), Description("Indicates whether Null values should be allowed and how."), DefaultValue(NullTypes.NoNulls)]
		public NullTypes NullType
		{
			get { return this.PNullType; }
			set
			{
				this.PNullType = value;
				// Switching to NoNulls fills an empty selection with TodayDate, so the rule holds
				// at once.
				if (this.PNullType == NullTypes.NoNulls)
				{
					if (this.Values.Length == 0)
					{
						this.Values = new DateTime[] { this.TodayDate };
					}
				}
			}
		}

		/// <summary>
		/// Indicates the Value for the Calendar or null if no date is selected.
		/// </summary>
		[Bindable(true), Browsable(false)]
		public object Value
		{
			get { return MyCalendarControl.Value; }
			set
			{				
				// Under NoNulls a null value is ignored and the current selection stays.
				if (value == null && this.PNullType == NullTypes.NoNulls) { return; }
				// DBNull.Value takes the same path as null, so under NoNulls it also leaves the
				// selection unchanged.
				if (value == null || value == DBNull.Value)
				{
					if (this.PNullType == NullTypes.AllowNull)
					{
						MyCalendarControl.Value = null;
					}
					else if (this.PNullType == NullTypes.AllowDBNull)
					{
						MyCalendarControl.Value = DBNull.Value;
					}
				}
				else
				{
					if (MyCalendarControl.Value != value)
					{
						MyCalendarControl.Value = value;
					}
				}
			}
		}

		/// <summary>
		/// Indicates the Value array of the Calendar.
		/// </summary>
		[Category("Data"), Description("Indicates the Value array of the Calendar.")]
		public DateTime[] Values
		{
			get { return MyCalendarControl.Values; }
			set
			{				
				// Under NoNulls an empty array is replaced by TodayDate, so Values never becomes
				// empty in that mode.
				if (value.Length == 0 && this.PNullType == NullTypes.NoNulls)
				{
					MyCalendarControl.Values = new DateTime[] { this.TodayDate };
				}
				else
				{
					MyCalendarControl.Values = value;
				}
				// In the designer the control is refreshed so a changed selection shows at once.
				if (LicenseManager.CurrentContext.UsageMode == LicenseUsageMode.Designtime)
				{
					this.DoRefresh();
				}
			}
		}
		/// <summary>
		/// Gets a value indicating whether to serialize the Values property.
		/// </summary>
		/// <returns>True to serialize; falole otherwise,</returns>
		public bool ShouldSerializeValues()
		{
			// An empty selection is the default, so only a non-empty array is written by the
			// designer.
			return !(MyCalendarControl.Values.Length == 0);
		}
		/// <summary>
		/// Resets the Values property to default value.
		/// </summary>
		public void ResetValues()
		{
			this.Values = new DateTime[0];
		}

		#region Texts

		/// <summary>
		/// Indicates the text of the Today Button.
		/// </summary>
		[Category("Appearance"), Description("Indicates the text of the Today Button."), DefaultValue("Today")]
		public string TodayText
		{
			get { return this.MyCalendarControl.buttonToday.Text; }
			set { this.MyCalendarControl.buttonToday.Text = value; }
		}

		/// <summary>
		/// Indicates the text of the Today Button.
		/// </summary>
		[Category("Appearance"), Description("Indicates the text of the Today Button."), DefaultValue("None")]
		public string NoneText
		{
			get { return this.MyCalendarControl.buttonNone.Text; }
			set { this.MyCalendarControl.buttonNone.Text = value; }
		}

		#endregion

		#endregion

		void MyCalendarControl_SizeChanged(object sender, EventArgs e)
		{
			// Fixed offsets are used when the border needs no corner room: both header and footer
			// are shown, no corner is rounded, or only the corners on the side without a bar are
			// square. Any other case uses the measuring loops below.
			if ((this.PHeaderStyle.Visible && this.PFooterStyle.Visible) ||
				(this.PContainerStyle.BorderStyle.BorderShape.BottomLeft == BorderShapes.None &&
				this.PContainerStyle.BorderStyle.BorderShape.BottomRight == BorderShapes.None &&
				this.PContainerStyle.BorderStyle.BorderShape.TopLeft == BorderShapes.None &&
				this.PContainerStyle.BorderStyle.BorderShape.TopRight == BorderShapes.None) ||
				(!this.PHeaderStyle.Visible && this.PFooterStyle.Visible &&
				this.PContainerStyle.BorderStyle.BorderShape.TopLeft == BorderShapes.None &&
				this.PContainerStyle.BorderStyle.BorderShape.TopRight == BorderShapes.None) ||
				(!this.PFooterStyle.Visible && this.PHeaderStyle.Visible &&
				this.PContainerStyle.BorderStyle.BorderShape.BottomLeft == BorderShapes.None &&
				this.PContainerStyle.BorderStyle.BorderShape.BottomRight == BorderShapes.None)
				)
			{
				// Example: a 200x150 calendar with a 20-pixel header and a 20-pixel footer gives
				// 204x192, then 190 after the 2 pixels taken off below when both bars are visible,
				// with the calendar placed at (2, 20).
				Size s = new Size(this.MyCalendarControl.Width + 4, this.MyCalendarControl.Height + this.PHeaderStyle.Height + this.PFooterStyle.Height + 2);
				Point p = new Point(2, this.PHeaderStyle.Height);
				if (!this.PHeaderStyle.Visible)
				{
					s.Height -= this.PHeaderStyle.Height;
					// With the header hidden, Y becomes 20 - (20 - 1) = 1 for a 20-pixel header, a
					// one-pixel top margin.
					p.Y -= this.PHeaderStyle.Height - 1;
				}

				if (!this.PFooterStyle.Visible)
				{
					s.Height -= this.PFooterStyle.Height;
				}

				if (this.PHeaderStyle.Visible && this.PFooterStyle.Visible)
				{
					s.Height -= 2;
				}
				// Location and Size are set only when they differ, so an unchanged layout causes
				// no extra layout or repaint.
				if (!this.MyCalendarControl.Location.Equals(p))
				{
					this.MyCalendarControl.Location = p;
				}

				if (!this.Size.Equals(s))
				{
					this.Size = s;
				}
			}
			else
			{
				// Starting one pixel below the calendar size makes each loop run at least once.
				int minw = MyCalendarControl.Width - 1;
				int minh = MyCalendarControl.Height - 1;
				int rw = minw;
				int rh = minh;
				int bh;
				// A ThreeD border starts the bar height one pixel above the control height.
				if (this.PContainerStyle.BorderStyle.BorderType == BorderTypes.ThreeD)
				{
                    bh = this.Height + 1;
				}
				else
				{
					bh = this.Height;
				}

                // bh ends as the smallest of the control height and the heights of the visible
                // header and footer. It is the bound height passed to GetInnerRectangle.
                if (this.PHeaderStyle.Visible && this.PHeaderStyle.Height < bh)
				{
					bh = this.PHeaderStyle.Height;
				}

				if (this.PFooterStyle.Visible && this.PFooterStyle.Height < bh)
				{
					bh = this.PFooterStyle.Height;
				}

				Rectangle boundsRect = new Rectangle(0, 0, this.Width, bh);
				// The outer width grows one pixel at a time until the inner rectangle left by the
				// border is at least as wide as the calendar.
				while (minw < MyCalendarControl.Width)
				{
					rw++;
					Rectangle rect = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, rw, MyCalendarControl.Height), boundsRect);
					minw = rect.Width;
				}

				while (minh < MyCalendarControl.Height)
				{
					rh++;
					minh = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, MyCalendarControl.Height, rh), boundsRect).Height;
				}

				// The final inner rectangle gives the offset at which the calendar sits inside the
				// border.
				Rectangle r = this.PContainerStyle.BorderStyle.GetInnerRectangle(new Rectangle(0, 0, rw, rh), boundsRect);
				Size s = new Size(rw, rh);
				if (this.PHeaderStyle.Visible)
				{
					// The header sits above the inner area, so the calendar moves down by its
					// height and the control grows by the same amount.
					this.MyCalendarControl.Location = new Point(r.Left, r.Top + this.PHeaderStyle.Height);
					this.Size = new Size(s.Width, s.Height + this.PHeaderStyle.Height);
				}
				else if (this.PFooterStyle.Visible)
				{
					this.MyCalendarControl.Location = new Point(r.Left, r.Top);
					this.Size = new Size(s.Width, s.Height + this.PFooterStyle.Height);
				}
				else
				{
					this.MyCalendarControl.Location = new Point(r.Left, r.Top);
					this.Size = s;
				}
			}
		}

		protected override void OnPaintBackground(PaintEventArgs e)
		{
			base.OnPaintBackground(e);
			// Layout is recomputed on every background paint, so changes to header, footer or
			// border styles take effect even when the inner calendar's size does not change.
			MyCalendarControl_SizeChanged(this, new EventArgs());
		}

		private void MyCalendarControl_ValueChanged(object sender, EventArgs e)
		{
			// CompareLastValues returns true when nothing differs, so DatesChanged is raised only
			// when the dates really changed since the last snapshot.
			bool changed = this.CompareLastValues();
			if (DatesChanged != null && changed == false)
			{
				DatesChanged(this, e);
			}
		}

		private void MyCalendarControl_SelectionChanged(object sender, EventArgs e)
		{
			// This call also refreshes the snapshot, so when one change fires both ValueChanged
			// and SelectionChanged, only the first handler to run sees the difference.
			bool changed = this.CompareLastValues();
			// When hosted as a drop-down in single selection mode, SelectionChanged is raised even
			// if the same date was picked again.
			if ((SelectionChanged != null && changed == false) || (IsDropDownControl && this.MyCalendarControl.SelectionStyle == SelectionStyles.Single))
			{
				this.SelectionChanged(this, e);
			}
		}

		/// <summary>
		/// Returns true when the snapshot and the current Values have the same length and match
		/// date by date. Dates are compared by ToShortDateString, so time of day is ignored: 5 Mar
		/// 10:00 and 5 Mar 15:00 count as equal. On any difference the snapshot is replaced, so the
		/// next call compares against the new selection.
		/// </summary>
		private bool CompareLastValues()
		{
			bool equal = true;

			if (MyLastValue.Length != MyCalendarControl.Values.Length)
			{
				equal = false;
			}

			if (equal)
			{
				for (int i = 0; i < MyLastValue.Length; i++)
				{
					if (MyLastValue[i].ToShortDateString() != MyCalendarControl.Values[i].ToShortDateString())
					{
						equal = false;
						break;
					}
				}
			}

			if (!equal)
			{
				this.MyLastValue = (DateTime[])MyCalendarControl.Values.Clone();
			}
			return equal;
		}
	}
}
