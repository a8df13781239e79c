using System;
using System.Drawing;
using System.Windows.Forms;

using System.Drawing.Design;
using System.ComponentModel;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.Common
{
	/// <summary>
	/// Represents Items that are contained in KRichToolTip.
	/// And also used as Item when it is using alone.
	/// </summary>
	[Serializable]
	[TypeConverter(typeof(KRichToolTipItemConverter))]
	public class KRichToolTipItem :	IRefreshable,IDefault,IDisposable
	{
		#region Protected members

		protected bool PHeaderDividerVisible = false;
		protected bool PFooterDividerVisible = false;
		protected bool PIsToolTipShowing = false;

		/// <summary>
		/// Holds the reference to the parent object.
		/// </summary>
		internal IRefreshable Parent;

		/// <summary>
		/// Holds the control to which this ToolTip is bound.
		/// </summary>
		internal Control ParentControl;


		/// <summary>
		/// Holds the reference to the parent richToolTip object.
		/// </summary>
		internal KRichToolTip ParentRichToolTip;


		/// <summary>
		/// These members are related to Data.
		/// </summary>
		protected ImageSource PHeaderImage = new ImageSource();
		protected ImageSource PMiddleImage = new ImageSource();
		protected ImageSource PFooterImage = new ImageSource();
		protected string PHeaderText = String.Empty;
		protected string PMiddleText = String.Empty;
		protected string PFooterText = String.Empty;
		protected bool PEnabled = true;

		#endregion

		#region Members


		/// <summary>
		/// Holds the reference to the internal ToolTip Control.
		/// </summary>
		private KRichToolTipInternalControl MyToolTipControl;

		/// <summary>
		/// Holds the reference to the internal dropDownContainer control to show.
		/// </summary>
		private KDropDownContainer MyDropDown;

		/// <summary>
		/// Holds the cloned reference to the internal KRichToolTip ToolTipStyle.
		/// </summary>
		private KRichToolTipStyle MyClonedToolTipStyle;

		/// <summary>
		/// Indicates whether the mouse is on the parent control.
		/// </summary>
		private bool MyMouseEntered = false;


		/// <summary>
		/// Holds the timer instance.
		/// </summary>
		private Timer MyTimer = new Timer();

		/// <summary>
		/// Holds the timer instance, that is used to delay start if we just move from one item to another
		/// </summary>
		private Timer MyMouseEnterTimer = new Timer();
		
		/// <summary>
		/// Holds the rectangle of Header.
		/// </summary>
		private Rectangle MyHeaderRectangle = Rectangle.Empty;

		/// <summary>
		/// Holds the rectangle of header divider.
		/// </summary>
		private Rectangle MyHeaderDividerRectangle = Rectangle.Empty;

		/// <summary>
		/// Holds the rectangle of Middle part.
		/// </summary>
		private Rectangle MyMiddleRectangle = Rectangle.Empty;

		/// <summary>
		/// Holds the rectangle of Footer.
		/// </summary>
		private Rectangle MyFooterRectangle = Rectangle.Empty;

		/// <summary>
		/// Holds the rectangle of footer divider.
		/// </summary>
		private Rectangle MyFooterDividerRectangle = Rectangle.Empty;

		/// <summary>
		/// Holds the cursor point.
		/// </summary>
		private Point MyCursorLocation = Point.Empty;

		/// <summary>
		/// Holds the countity of space for decoration.
		/// </summary>
		private int MyBorderSizeDifference = 4;


		#endregion

		#region Constructor and Disposing

		/// <summary>
		/// Initializes a new instance of the <see cref="KRichToolTipItem"/> class.
		/// </summary>
		public KRichToolTipItem()
		{
			InitializeComponent();
		}


		/// <summary>
		/// Initializes a new instance of the <see cref="KRichToolTipItem"/> class.
		/// </summary>
		/// <param name="headerText">The header text.</param>
		/// <param name="headerImage">The header image.</param>
		/// <param name="middleText">The middle text.</param>
		/// <param name="middleImage">The middle image.</param>
		/// <param name="footerText">The footer text.</param>
		/// <param name="footerImage">The footer image.</param>
		/// <param name="headerDividerVisible">if set to <c>true</c> [header divider visible].</param>
		/// <param name="footerDividerVisible">if set to <c>true</c> [footer divider visible].</param>
		public KRichToolTipItem(string headerText, Image headerImage,string middleText, Image middleImage,string footerText,Image footerImage,bool headerDividerVisible,bool footerDividerVisible)
		{
			PHeaderText = headerText;
			PHeaderImage.Image = headerImage;

			PMiddleText = middleText;
			PMiddleImage.Image = middleImage;

			PFooterText = footerText;
			PFooterImage.Image = footerImage;

			PHeaderDividerVisible = headerDividerVisible;
			PFooterDividerVisible = footerDividerVisible;
			InitializeComponent();
		}

		private void InitializeComponent()
		{
			PFooterImage.Parent = this;
			PHeaderImage.Parent = this;
			PMiddleImage.Parent = this;
			//This timer is used to show and hide the KRichToolTipItem.
			MyTimer.Tick += new EventHandler(MyTimer_Tick);

			//This timer is added for, if we pass mouse from one KRichToolTipItem to the other, the tooltip does not close and open, but the apearence is changed immidietly.
			MyMouseEnterTimer.Tick += new EventHandler(MyMouseEnterTimer_Tick);
		}

		#endregion

		#region IRefreshable Members

		public void DoRefresh()
		{
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

		#endregion
		
		#region IDefault Members
        [Browsable(false)]

		public bool IsDefault
		{
			get
			{
				return (!PHeaderImage.HasImage) && (PHeaderText == String.Empty) &&
					(!PMiddleImage.HasImage) && (PMiddleText == String.Empty) &&
					(!PFooterImage.HasImage) && (PFooterText == String.Empty) &&(PEnabled);
			}
		}

		#endregion

		#region IDisposable Members

		public void Dispose()
		{
			if (MyClonedToolTipStyle != null)
			{
				MyClonedToolTipStyle.Dispose();
			}
		}

		#endregion

		#region Properties


		/// <summary>
		/// Gets or sets the header image.
		/// </summary>
		/// <value>The header image.</value>
		[Category("Appearance")]
		[Description("Indicates the Image of Header part.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]

		public ImageSource HeaderImage
		{
			get
			{

				return PHeaderImage;
			}
			set
			{
				PHeaderImage = value;
			}
		}

		public bool ShouldSerializeHeaderImage()
		{
			return PHeaderImage.HasImage;
		}

		/// <summary>
		/// Gets or sets the middle image.
		/// </summary>
		/// <value>The middle image.</value>
		[Category("Appearance")]
		[Description("Indicates the Image of Middle part.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ImageSource MiddleImage
		{
			get
			{
				return PMiddleImage;
			}
			set
			{
				PMiddleImage = value;
			}
		}

		public bool ShouldSerializeMiddleImage()
		{
			return PMiddleImage.HasImage;
		}

		/// <summary>
		/// Gets or sets the footer image.
		/// </summary>
		/// <value>The footer image.</value>
		[Category("Appearance")]
		[Description("Indicates the Image of Footer part.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public ImageSource FooterImage
		{
			get
			{
				return PFooterImage;
			}
			set
			{
				PFooterImage = value;
			}
		}

		public bool ShouldSerializeFooterImage()
		{
			return PFooterImage.HasImage;
		}

		/// <summary>
		/// Gets or sets the header text.
		/// </summary>
		/// <value>The header text.</value>
		[Category("Appearance")]
		[Description("Indicates the Text of Header part.")]
		[Localizable(true)]
		[DefaultValue("")]
		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]

		public string HeaderText
		{
			get
			{
				return PHeaderText;
			}
			set
			{
				PHeaderText = value;
			}
		}

		/// <summary>
		/// Gets or sets the middle text.
		/// </summary>
		/// <value>The middle text.</value>
		[Category("Appearance")]
		[Description("Indicates the Text of Middle part.")]
		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[Localizable(true)]
		[DefaultValue("")]

		public string MiddleText
		{
			get
			{
				return PMiddleText;
			}
			set
			{
				PMiddleText = value;
			}
		}

		/// <summary>
		/// Gets or sets the footer text.
		/// </summary>
		/// <value>The footer text.</value>
		[Category("Appearance")]
		[Description("Indicates the Text of Footer part.")]
		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[DefaultValue("")]
		[Localizable(true)]

		public string FooterText
		{
			get
			{
				return PFooterText;
			}
			set
			{
				PFooterText = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether this <see cref="KRichToolTipItem"/> is enabled.
		/// </summary>
		/// <value><c>true</c> if enabled; otherwise, <c>false</c>.</value>
		[Category("Behavior")]
		[Description("Indicates whether the ToolTip is Enabled or not.")]
		[DefaultValue(true)]

		public bool Enabled
		{
			get
			{
				return PEnabled;
			}
			set
			{
				PEnabled = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether [header divider visible].
		/// </summary>
		/// <value>
		/// 	<c>true</c> if [header divider visible]; otherwise, <c>false</c>.
		/// </value>
		[Category("Appearance")]
		[Description("Indicates whether divider of Header should be visible.")]
		[DefaultValue(false)]

		public bool HeaderDividerVisible
		{
			get
			{
				return PHeaderDividerVisible;
			}
			set
			{
				PHeaderDividerVisible = value;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether [footer divider visible].
		/// </summary>
		/// <value>
		/// 	<c>true</c> if [footer divider visible]; otherwise, <c>false</c>.
		/// </value>
		[Category("Appearance")]
		[Description("Indicates whether divider of Footer should be visible.")]
		[DefaultValue(false)]

		public bool FooterDividerVisible
		{
			get
			{
				return PFooterDividerVisible;
			}
			set
			{
				PFooterDividerVisible = value;
				this.DoRefresh();
			}
		}

		/// <summary>
		/// Gets a value indicating whether this instance is tool tip showing.
		/// </summary>
		/// <value>
		/// 	<c>true</c> if this instance is tool tip showing; otherwise, <c>false</c>.
		/// </value>
		[Browsable(false)]
		[Description("Indicates whether the current KRichToolTip item is showing or not.")]

		public bool IsToolTipShowing
		{
			get
			{
				return PIsToolTipShowing;
			}
		}


		#endregion

		#region Action Members

		/// <summary>
		/// Attaches to control.
		/// </summary>
		internal void AttachToControl()
		{
			if (ParentControl != null)
			{
				SubscribeToMouseEnterLeave(ParentControl);
			}
		}

		/// <summary>
		/// Detaches from control.
		/// </summary>
		internal void DetachFromControl()
		{
			if (ParentControl != null)
			{
				UnSubscribeFromMouseEnterLeave(ParentControl);
			}
		}


		/// <summary>
		/// Subscribes to mouse enter leave.
		/// </summary>
		/// <param name="MyControl">My control.</param>
		private void SubscribeToMouseEnterLeave(Control MyControl)
		{
			MyControl.MouseEnter += new EventHandler(ParentControl_MouseEnter);
			MyControl.MouseLeave += new EventHandler(ParentControl_MouseLeave);
			MyControl.Click += new EventHandler(ParentControl_Click);

			if (!(MyControl is UserControl))
			{
				// Recursion into child controls happens only for non-container controls, or for
				// UpDownBase even though it is a container, so hovering the inner parts of a
				// composite control still raises enter and leave. UserControl children are never
				// walked. GetStyle is protected on Control, so it is looked up with NonPublic
				// binding.
				if (!(Convert.ToBoolean(MyControl.GetType().GetMethod("GetStyle", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic, null, new Type[] { typeof(ControlStyles) }, null).Invoke(MyControl, new object[] { ControlStyles.ContainerControl }))) || (MyControl is UpDownBase))
				{
					foreach (Control ctrl in MyControl.Controls)
					{
						SubscribeToMouseEnterLeave(ctrl);
					}
				}
			}
		}

		/// <summary>
		/// Unsubscribes from mouse enter leave.
		/// </summary>
		/// <param name="MyControl">My control.</param>
		private void UnSubscribeFromMouseEnterLeave(Control MyControl)
		{
			MyControl.MouseEnter -= new EventHandler(ParentControl_MouseEnter);
			MyControl.MouseLeave -= new EventHandler(ParentControl_MouseLeave);
			MyControl.Click -= new EventHandler(ParentControl_Click);

			if (!(MyControl is UserControl))
			{
				// This must test the same conditions as the subscribe walk so that every handler
				// added there is removed here; a new EventHandler over the same method compares
				// equal, so -= finds the earlier delegate.
				if (!(Convert.ToBoolean(MyControl.GetType().GetMethod("GetStyle", System.Reflection.BindingFlags.InvokeMethod | System.Reflection.BindingFlags.Instance | System.Reflection.BindingFlags.NonPublic, null, new Type[] { typeof(ControlStyles) }, null).Invoke(MyControl, new object[] { ControlStyles.ContainerControl }))) || (MyControl is UpDownBase))
				{
					foreach (Control ctrl in MyControl.Controls)
					{
						UnSubscribeFromMouseEnterLeave(ctrl);
					}
				}
			}
		}

		/// <summary>
		/// Handles the Click event of the ParentControl control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void ParentControl_Click(object sender, EventArgs e)
		{
			this.ProcessMouseLeave();
		}

		/// <summary>
		/// Handles the MouseLeave event of the ParentControl control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void ParentControl_MouseLeave(object sender, EventArgs e)
		{
			//check if the mouse is just on  another item. the in that case the tooltip item should not close immidietly
			Point MyClientMousePoint = ParentControl.PointToClient(Cursor.Position);

			// Leave also fires when the pointer moves from the parent onto one of its subscribed
			// children, which is still inside these bounds. Then closing is deferred to
			// MyMouseEnterTimer, so a quick MouseEnter on the child cancels the close. The bounds
			// are exclusive, so a pointer on the left or top edge at 0 closes at once.
			if ((MyClientMousePoint.X > 0)
				&& (MyClientMousePoint.X < ParentControl.Width)
				&& (MyClientMousePoint.Y > 0)
				&& (MyClientMousePoint.Y < ParentControl.Height))
			{
				//Indicates that the mouse not any more on the parentCOntrol
				MyMouseEntered = false;

				//We do not close the tooltip immidietly, but after some small amount of time. if the mouse 
				//is not on the control by that time. We only delay if we are moved to another item, but not if 
				//we moved to other not from the same group control
				MyMouseEnterTimer.Start();
			}
			else
			{
				ProcessMouseLeave();
			}

		}

		/// <summary>
		/// Handles the MouseEnter event of the ParentControl control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void ParentControl_MouseEnter(object sender, EventArgs e)
		{
			MyMouseEntered = true;
			
			//if the tooltip is not already showing process next
			//and the ticker section is enabled and the current KRichToolTipItem is enabled and not default
			if ((ParentRichToolTip.Enabled) && (PEnabled) && (!this.IsDefault) && (!MyTimer.Enabled))
			{
				//Valid MouseEnter.
				//Start timer to show the KRichToolTipItem.
				MyTimer.Interval = ParentRichToolTip.ShowDelay;
				MyTimer.Start();
			}
		}

		#endregion

		#region MyMouseEnterTimer Tick

		/// <summary>
		/// Handles the Tick event of the MyMouseEnterTimer control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void MyMouseEnterTimer_Tick(object sender, EventArgs e)
		{
			// One-shot: it is stopped first so the deferred close check runs once per leave. If
			// MouseEnter set MyMouseEntered back to true meanwhile, the tooltip stays open.
			MyMouseEnterTimer.Stop();

			if (!MyMouseEntered)
			{
				ProcessMouseLeave();
			}
		}

		/// <summary>
		/// Processes the mouse leave.
		/// </summary>
		private void ProcessMouseLeave()
		{
			//Indicates that the mouse not any more on the parentCOntrol
			MyMouseEntered = false;

			//If the tooltip is already showing - Hide it.
			if (PIsToolTipShowing == true)
			{
				//The Mouse moved out of the corresponding item.
				//Hide the current KRichToolTipItem.
				MyTimer_Tick(this,EventArgs.Empty);
			}
			else
			{
				//Just stop the timer.
				MyTimer.Stop();
			}
		}
		#endregion

		#region MyTimer Tick

		/// <summary>
		/// Called when [tick].
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void MyTimer_Tick(object sender, EventArgs e)
		{
			//First stop the Timer.
			MyTimer.Stop();

			//Now check the Flag for KRichToolTipShowing.
			if (PIsToolTipShowing == false)
			{
				//Show the KRichToolTipItem. 
				if (MyCursorLocation == Point.Empty)
				{
					// A location given through ShowWithDelay is kept; only a hover with no preset
					// location uses the cursor at tick time. The closed handler resets it to
					// Point.Empty so the next hover takes a fresh cursor position.
					MyCursorLocation = Cursor.Position;
				}
				Show(MyCursorLocation);
			}
			else
			{
				//Hide the KRichToolTipItem.
				Hide();
			}
		}

		#endregion

		#region MyDropDown events

		/// <summary>
		/// Handles the DropDownClosed event of the MyDropDown control.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">The <see cref="System.EventArgs"/> instance containing the event data.</param>
		private void MyDropDown_DropDownClosed(object sender, EventArgs e)
		{
			//First stop the timer.
			if (MyTimer.Enabled)
			{
				MyTimer.Stop();
			}
			if (MyDropDown != null)
			{
				// The handler is removed before Dispose so that disposing the container cannot
				// re-enter this method.
				MyDropDown.DropDownClosed -= new EventHandler(MyDropDown_DropDownClosed);
				MyDropDown.Dispose();
				MyDropDown = null;
			}

			if (MyToolTipControl != null)
			{
				MyToolTipControl.Dispose();
				MyToolTipControl = null;
			}

			MyCursorLocation = Point.Empty;

			// Cleared last, so Hide and ProcessMouseLeave see the item as showing until every
			// resource above has been released.
			PIsToolTipShowing = false;
		}

		#endregion

		#region Painting

		/// <summary>
		/// Calculates the size of the tool tip.
		/// </summary>
		/// <param name="MyGraphics">My graphics.</param>
		/// <returns></returns>
		private Size CalculateToolTipSize(Graphics MyGraphics)
		{
			// All measurements share the MyBorderSizeDifference (4) padding. Example with header
			// 20 high and 100 wide, middle 40 high and 80 wide, no footer, no dividers: heights
			// become 24 and 44, middle width 80+16=96, TotalWidth=100, and the returned size is
			// 104 by 24+44+0+4=72.
			int TotalWidth = 0;

			//first check if there are already cloned styles and if yes dispose them
			if (MyClonedToolTipStyle != null)
			{
				MyClonedToolTipStyle.Dispose();
			}

			//Clone the ToolTipStyle that is set to KRichToolTip.
			//This cloned style will be assigned to the KRichToolTipItem.
			MyClonedToolTipStyle = (KRichToolTipStyle)ParentRichToolTip.ToolTipStyle.Clone();

			//Now set the text and image for the style.
			MyClonedToolTipStyle.HeaderTextStyle.Text = PHeaderText;
			MyClonedToolTipStyle.HeaderImageStyle.Image = PHeaderImage.GetImage();

			MyClonedToolTipStyle.MiddleTextStyle.Text = PMiddleText;
			MyClonedToolTipStyle.MiddleImageStyle.Image = PMiddleImage.GetImage();

			MyClonedToolTipStyle.FooterTextStyle.Text = PFooterText;
			MyClonedToolTipStyle.FooterImageStyle.Image = PFooterImage.GetImage();

			MyClonedToolTipStyle.HeaderImageStyle.RefreshBitmap();
			MyClonedToolTipStyle.MiddleImageStyle.RefreshBitmap();
			MyClonedToolTipStyle.FooterImageStyle.RefreshBitmap();

			int HeaderWidth = 0;
			int HeaderHeight = 0;
			Size ContentHeaderSize = MyClonedToolTipStyle.HeaderTextStyle.CalculateTextImageContentSize(MyGraphics, PHeaderText, MyClonedToolTipStyle.HeaderImageStyle.RealImageSize, ParentControl.RightToLeft);
			HeaderHeight = ContentHeaderSize.Height;
			HeaderWidth = ContentHeaderSize.Width;

			//If there is a text add MyBorderSizeDifference to it
			if (HeaderHeight != 0)
			{
				HeaderHeight += MyBorderSizeDifference;
			}

			int MiddleWidth = 0;
			int MiddleHeight = 0;
			Size ContentMiddleSize = MyClonedToolTipStyle.MiddleTextStyle.CalculateTextImageContentSize(MyGraphics, PMiddleText, MyClonedToolTipStyle.MiddleImageStyle.RealImageSize, ParentControl.RightToLeft);
			MiddleHeight = ContentMiddleSize.Height;
			MiddleWidth = ContentMiddleSize.Width;

			//If there is a text add MyBorderSizeDifference to it
			if (MiddleHeight != 0)
			{
				MiddleHeight += MyBorderSizeDifference;
			}

			//Cause the left point is MyBorderSizeDifference in the above. and the right also is MyBorderSizeDifference. 
			MiddleWidth += MyBorderSizeDifference * 4;


			int FooterWidth = 0;
			int FooterHeight = 0;
			Size ContentFooterSize = MyClonedToolTipStyle.FooterTextStyle.CalculateTextImageContentSize(MyGraphics, PFooterText, MyClonedToolTipStyle.FooterImageStyle.RealImageSize, ParentControl.RightToLeft);
			FooterHeight = ContentFooterSize.Height;
			FooterWidth = ContentFooterSize.Width;

			//If there is a text add MyBorderSizeDifference to it
			if (FooterHeight != 0)
			{
				FooterHeight += MyBorderSizeDifference;
			}

			// With no header and no footer the indent is removed again, matching MiddleLeftPoint,
			// which then stays at MyBorderSizeDifference.
			if ((HeaderHeight == 0) && (FooterHeight == 0))
			{
				MiddleWidth -= MyBorderSizeDifference * 4;
			}
		   

			//Calculate the Width of the control.
			//Get Max Size from the items.
			TotalWidth = HeaderWidth;

			if (TotalWidth < MiddleWidth)
			{
				TotalWidth = MiddleWidth;
			}

			if (TotalWidth < FooterWidth)
			{
				TotalWidth = FooterWidth;
			}

			int HeaderDividerHeight = 0;
			if (PHeaderDividerVisible == true)
			{
				HeaderDividerHeight = 5;
			}

			int FooterDividerHeight = 0;
			if (PFooterDividerVisible == true)
			{
				FooterDividerHeight = 5;
			}

			//Calculate the ractangles.
			//Calculate the Header Rectangle.
			if ((PHeaderText != String.Empty) || (PHeaderImage.HasImage == true))
			{
				// Part rectangles give back the padding added to the height, so each area is
				// exactly the measured content height, placed below whatever comes before it.
				MyHeaderRectangle = new Rectangle(MyBorderSizeDifference, MyBorderSizeDifference,TotalWidth, HeaderHeight - MyBorderSizeDifference);
			}
			else
			{
				MyHeaderRectangle = Rectangle.Empty;
			}

			if (PHeaderDividerVisible == true)
			{
				MyHeaderDividerRectangle = new Rectangle(MyBorderSizeDifference, HeaderHeight, TotalWidth, 5);
			}
			else
			{
				MyHeaderDividerRectangle = Rectangle.Empty;
			}

			//Calculate the Middle Rectangle.
			int MiddleLeftPoint = MyBorderSizeDifference;

			if ((HeaderHeight != 0) || (FooterHeight != 0))
			{
				MiddleLeftPoint += MyBorderSizeDifference * 2;
			}

			//Calculate the Middle Rectangle.
			if ((PMiddleText != String.Empty) || (PMiddleImage.HasImage == true))
			{
				MyMiddleRectangle = new Rectangle(MiddleLeftPoint,MyBorderSizeDifference + HeaderHeight + HeaderDividerHeight ,TotalWidth, MiddleHeight - MyBorderSizeDifference);
			}
			else
			{
				MyMiddleRectangle = Rectangle.Empty;
			}


			if (PFooterDividerVisible == true)
			{
				MyFooterDividerRectangle = new Rectangle(MyBorderSizeDifference, MyBorderSizeDifference + HeaderHeight + HeaderDividerHeight + MiddleHeight, TotalWidth, 5);
			}
			else
			{
				MyFooterDividerRectangle = Rectangle.Empty;
			}

			//Calculate the Footer Rectangle.
			if ((PFooterText != String.Empty) || (PFooterImage.HasImage == true))
			{
				MyFooterRectangle = new Rectangle(MyBorderSizeDifference, MyBorderSizeDifference + HeaderHeight + MiddleHeight + HeaderDividerHeight + FooterDividerHeight, TotalWidth, FooterHeight - MyBorderSizeDifference);
			}
			else
			{
				MyFooterRectangle = Rectangle.Empty;
			}

			// Width adds one MyBorderSizeDifference for the left offset only; the right side gets
			// no matching margin here.
			Size TotalSize = new Size(TotalWidth + MyBorderSizeDifference, HeaderHeight + MiddleHeight + FooterHeight + HeaderDividerHeight + FooterDividerHeight + MyBorderSizeDifference);

			return TotalSize;
		}

		internal void OnPaint(PaintEventArgs e, Rectangle MyRectangle, System.Drawing.Drawing2D.GraphicsPath MyGraphicsPath)
		{
			Office2007Painter MyPainter;
			switch (ParentRichToolTip.ToolTipStyle.VisualStyle)
			{
				case ControlVisualStyles.Office2007:

					MyPainter = new Office2007Painter();
					switch (ParentRichToolTip.ToolTipStyle.Office2007Scheme)
					{
						case Office2007Schemes.ClassicBlack:
						case Office2007Schemes.ModernBlack:
						MyPainter.Colors = new Office2007BlackColors();
						break;
						
						case Office2007Schemes.ClassicSilver:
						case Office2007Schemes.ModernSilver:
						MyPainter.Colors = new Office2007SilverColors();
						break;
					}
					
					//Set the colors
					MyClonedToolTipStyle.BorderStyle.SolidColor = MyPainter.Colors.SuperTipBorder;

					//draw the background along the path
					MyPainter.DrawSuperTipBackgroundPath(e.Graphics, MyRectangle,  MyGraphicsPath, ParentRichToolTip.ToolTipStyle.BackgroundStyle.GradientAngle);
					
					break;

				case ControlVisualStyles.Office2003:

					MyClonedToolTipStyle.BackgroundStyle.PaintOffice2003Path(e.Graphics, MyRectangle, MyGraphicsPath, MyClonedToolTipStyle.Office2003Scheme, ControlStates.Default, true);
					break;


				case ControlVisualStyles.Custom:
					MyClonedToolTipStyle.BackgroundStyle.PaintPath(e.Graphics, MyGraphicsPath, MyRectangle, true);
					break;
			}			

			MyClonedToolTipStyle.BackgroundImageStyle.Paint(e.Graphics, MyRectangle, ParentControl.RightToLeft, e.ClipRectangle);
			MyClonedToolTipStyle.BorderStyle.Paint(e.Graphics, MyRectangle, MyClonedToolTipStyle.VisualStyle == ControlVisualStyles.Office2003, Office2003BorderColors.MenuBorder);

			//Paint Header
			RelationItemsRectangles HeaderRelationContentAndImage = MyClonedToolTipStyle.HeaderTextStyle.CalculateTextImageItemRectangle(e.Graphics, PHeaderText, MyClonedToolTipStyle.HeaderImageStyle.RealImageSize, MyHeaderRectangle, ParentControl.RightToLeft, MyClonedToolTipStyle.HeaderImageStyle.ImageAlign);
			MyClonedToolTipStyle.HeaderTextStyle.Paint(e.Graphics, HeaderRelationContentAndImage.TextRectangle, ParentControl.RightToLeft);
			MyClonedToolTipStyle.HeaderImageStyle.Paint(e.Graphics, HeaderRelationContentAndImage.ImageRectangle, ParentControl.RightToLeft); 


			//Paint Middle
			RelationItemsRectangles MiddleRelationContentAndImage = MyClonedToolTipStyle.MiddleTextStyle.CalculateTextImageItemRectangle(e.Graphics, PMiddleText, MyClonedToolTipStyle.MiddleImageStyle.RealImageSize, MyMiddleRectangle, ParentControl.RightToLeft, MyClonedToolTipStyle.MiddleImageStyle.ImageAlign);
			MyClonedToolTipStyle.MiddleTextStyle.Paint(e.Graphics, MiddleRelationContentAndImage.TextRectangle, ParentControl.RightToLeft);
			MyClonedToolTipStyle.MiddleImageStyle.Paint(e.Graphics, MiddleRelationContentAndImage.ImageRectangle, ParentControl.RightToLeft); 


			//Paint Footer
			RelationItemsRectangles FooterRelationContentAndImage = MyClonedToolTipStyle.FooterTextStyle.CalculateTextImageItemRectangle(e.Graphics, PFooterText, MyClonedToolTipStyle.FooterImageStyle.RealImageSize, MyFooterRectangle, ParentControl.RightToLeft,MyClonedToolTipStyle.FooterImageStyle.ImageAlign);
			MyClonedToolTipStyle.FooterTextStyle.Paint(e.Graphics, FooterRelationContentAndImage.TextRectangle, ParentControl.RightToLeft);
			MyClonedToolTipStyle.FooterImageStyle.Paint(e.Graphics, FooterRelationContentAndImage.ImageRectangle, ParentControl.RightToLeft); 

			Pen MyPen = new Pen(MyClonedToolTipStyle.BorderStyle.SolidColor);
			// In Office2003 the divider lines use the fixed menu border color, matching the border
			// painted above with Office2003BorderColors.MenuBorder.
			if (ParentRichToolTip.ToolTipStyle.VisualStyle == ControlVisualStyles.Office2003)
			{
				MyPen.Color = Office2003Colors.MenuBorder;
			}

			if (MyHeaderDividerRectangle != Rectangle.Empty)
			{
				// The line ends at x = Width rather than Left + Width, so it stops
				// MyBorderSizeDifference short of the divider rectangle's right edge.
				e.Graphics.DrawLine(MyPen, MyHeaderDividerRectangle.Left, MyHeaderDividerRectangle.Top + (MyHeaderDividerRectangle.Height / 2), MyHeaderDividerRectangle.Width, MyHeaderDividerRectangle.Top + (MyHeaderDividerRectangle.Height / 2));
			}
			if (MyFooterDividerRectangle != Rectangle.Empty)
			{
				e.Graphics.DrawLine(MyPen, MyFooterDividerRectangle.Left, MyFooterDividerRectangle.Top + (MyFooterDividerRectangle.Height / 2), MyFooterDividerRectangle.Width, MyFooterDividerRectangle.Top + (MyFooterDividerRectangle.Height / 2));
			}

			MyPen.Dispose();

		}

		#endregion


		#region Show, Hide

		/// <summary>
		/// Calls when the ToolTip is being shown with interval.
		/// </summary>
		/// <param name="MyLocation">My location.</param>
		internal void ShowWithDelay(Point MyLocation)
		{
			MyCursorLocation = MyLocation;
			// Reuses the hover path, so Enabled, IsDefault and the running-timer checks, and the
			// ShowDelay, all apply to a programmatic show too.
			ParentControl_MouseEnter(this, EventArgs.Empty);

		}

		/// <summary>
		/// Calls when the KRichToolTip is being shown.
		/// </summary>
		/// <param name="MyLocation">My location.</param>
		internal void Show(Point MyLocation)
		{
			//Now we need to show the tool tip
			MyToolTipControl = new KRichToolTipInternalControl();
			MyToolTipControl.ParentToolTipItem = this;

			// With no bound control the internal control stands in as ParentControl, so the
			// RightToLeft reads and the PointToClient call elsewhere have a control to use.
			if (ParentControl == null)
			{
				ParentControl = MyToolTipControl;
			}

			//Get the parent form for notification
			if (ParentControl.FindForm() != null)
			{
				Control form = ParentControl.FindForm();
			}

			// A graphics object from the tooltip control is used only to measure text; it is
			// disposed before the control is shown.
			Graphics tGraphics = MyToolTipControl.CreateGraphics();

			MyToolTipControl.Size = CalculateToolTipSize(tGraphics);
			tGraphics.Dispose();

			Rectangle MyRectangle = new Rectangle(Point.Empty, MyToolTipControl.Size);
			MyToolTipControl.MyGraphicsPath = ParentRichToolTip.ToolTipStyle.BorderStyle.GetGraphicsPath(MyRectangle);

			//Create a DropDownContainer.
			MyDropDown = new KDropDownContainer();
			MyDropDown.DropDownClosed += new EventHandler(MyDropDown_DropDownClosed);
			// The drop-down region and the control both use the same border path, so clipping,
			// shadow and background painting line up.
			MyDropDown.RegionPath = MyToolTipControl.MyGraphicsPath;
			//The ShadowType must be Path, so it works properly with the Irregular ToolTip shape
			MyDropDown.ShadowType = DropDownShadowType.Path;
			MyDropDown.AnimationType = ParentRichToolTip.AnimationType;
			MyDropDown.CloseOnLostFocus = false;

			Point MyDrawingLocation = MyLocation;
			
			//move ToolTip down half of the cursor height.
			MyDrawingLocation.Offset(0, Cursor.Current.Size.Height / 2);

			// The offset is half the height of the current cursor image, so the tooltip does not
			// appear under the pointer. Shown with opacity 255.
			MyDropDown.ShowDropDown(MyToolTipControl, MyDrawingLocation, 255);

			PIsToolTipShowing = true;

			//Start the timer.
			MyTimer.Interval = ParentRichToolTip.ShowDuration;
			MyTimer.Start();
		}

		/// <summary>
		/// Calls when the KRichToolTip should be hiden.
		/// </summary>
		internal void Hide()
		{
			// When the drop-down is open and not already closing, closing it raises
			// DropDownClosed, which does the cleanup. The other branches clean up directly, or
			// only stop a pending show when nothing is open yet.
			if ((PIsToolTipShowing == true) && (MyDropDown != null) && (MyDropDown.IsClosing == false))
			{
				MyDropDown.CloseDropDown();
			}
			else if (MyDropDown != null)
			{
				if (MyDropDown.IsClosing == false)
				{
					MyDropDown_DropDownClosed(this, EventArgs.Empty);
				}
			}
			else if ((PIsToolTipShowing == false) && (MyTimer.Enabled == true))
			{
				ProcessMouseLeave();
			}
			else
			{
				MyDropDown_DropDownClosed(this, EventArgs.Empty);
			}
		}
		#endregion      
	}

	/// <summary>
	/// Used for serialization to find the properties of the item of ControlStyle type at design time (VisualStyle="MSDN")
	/// </summary>
	class ControlStyleConverter : ExpandableObjectConverter
	{
		#region ControlStyleConverter Members

		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType)
		{
			// We can convert only into InstanceDescriptor type
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
				return true;

			return base.CanConvertTo(context, destType);
		}

		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType)
		{
			// Check if we are asked to convert into InstanceDescriptor
			if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor))
			{
				// Get ConstructorInfo for the parameterless constructor
				System.Reflection.ConstructorInfo ci = typeof(ControlStyle).GetConstructor(Type.EmptyTypes);

				// Create InstanceDescriptor
				// This InstanceDescriptor allows Serialization Engine to generate a default constructor
				// of ControlStyle object at design time

				return new System.ComponentModel.Design.Serialization.InstanceDescriptor(ci, null, false);
			}
			// Shown in the property grid as an empty string rather than the type name.
			if (destType == typeof(string))
			{
				return "";
			}
			
			// For all other types let the base class handle the conversion
			return base.ConvertTo(context, culture, value, destType);
		}
		#endregion
	}


	/// <summary>
	/// Represents the TypeConverter class for KRichToolTipItem.
	/// </summary>
	partial class KRichToolTipItemConverter : ExpandableObjectConverter
{
		/// <summary>
		/// Returns whether this object supports properties, using the specified context.
		/// </summary>
		/// <param name="context">An <see cref="T:System.ComponentModel.ITypeDescriptorContext"></see> that provides a format context.</param>
		/// <returns>
		/// true if <see cref="M:System.ComponentModel.TypeConverter.GetProperties(System.Object)"></see> should be called to find the properties of this object; otherwise, false.
		/// </returns>
		public override bool GetPropertiesSupported(ITypeDescriptorContext context)
		{
			// Lets the designer expand the item's properties in the property grid.
			return true;
		}

	}
}
