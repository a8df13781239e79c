namespace Draterio.Windows.Forms.v1.EntryLib {
	using System;
	using System.Drawing;
	using System.ComponentModel;
	using System.Windows.Forms;
	using Draterio.Windows.Forms.v1.EntryLib.Design;
	using System.Reflection;
	using Draterio.Windows.Forms.v1.EntryLib.RichLabel;
	using Draterio.Windows.Forms.v1.Common;

	/// <summary>
	/// Represents a Windows ELRichLabel control.
	/// </summary>
	[DefaultBindingProperty("Text"),  
	 ToolboxItem(true),  
	 LicenseProvider(typeof(KWF1LicenseProvider)), 
	 Designer(typeof(ELRichLabelDesigner)),  
	 ToolboxBitmap(typeof(ELRichLabel),"ELRichLabel.ico")]
	public class ELRichLabel : ELShapeControlBase {

		#region Constructors
		/// <summary>
		/// Constructor
		/// </summary>
		public ELRichLabel() {
			#region License Validation
			// The license is checked only when the control is created from outside its own
			// assembly.
			if(Assembly.GetCallingAssembly()!=typeof(ELRichLabel).Assembly) {
				KWF1LicenseProvider.CheckLicense(typeof(ELRichLabel), this);
			}
			#endregion

			this.ShouldDrawContainerBackgroundImage = false;

			// set the innerRichLabel's (real) default looks to the same
			// as the control's to help alleviate confusion
			this.MyInnerRichLabel.BackgroundStyle.ForeColor = base.ForeColor;
			this.MyInnerRichLabel.BackgroundStyle.HoverForeColor = base.ForeColor;

			this.MyInnerRichLabel.LinkClick+=new InnerRichLabel.LinkClickHandler(MyInnerRichLabel_LinkClick);
			this.MyInnerRichLabel.Click+=new EventHandler(MyInnerRichLabel_Click);
			this.MyInnerRichLabel.DoubleClick+=new EventHandler(MyInnerRichLabel_DoubleClick);
			this.MyInnerRichLabel.MouseClick+=new MouseEventHandler(MyInnerRichLabel_MouseClick);
			this.MyInnerRichLabel.MouseDoubleClick+=new MouseEventHandler(MyInnerRichLabel_MouseDoubleClick);

			// The inner label is a child control that covers the area inside the border and
			// receives all input.
			this.Controls.Add(this.MyInnerRichLabel);
		}
		#endregion

		#region Events

		/// <summary>
		/// Defines the event delegate for the LinkClick event.
		/// </summary>
		public delegate void LinkClickEventHandler(object sender, Draterio.Windows.Forms.v1.EntryLib.RichLabel.LinkClickEventArgs e);
		
		/// <summary>
		/// Occurs when one of the Link items in ELRichLabel is clicked.
		/// </summary>
		[Description("Occurs when one of the Link items in ELRichLabel is clicked.")] 
		[Category("Action")]   
		public event LinkClickEventHandler LinkClick;
		#endregion

		#region Instance Members

		Draterio.Windows.Forms.v1.EntryLib.RichLabel.InnerRichLabel MyInnerRichLabel = new Draterio.Windows.Forms.v1.EntryLib.RichLabel.InnerRichLabel();
        #endregion

		#region Properties
		/// <summary>
		/// Gets or Sets the ImageList used for small images.
		/// </summary>
		[Category("Appearance")]
		[Description("Indicates the ImageList to be used to pick the Small Images.")]
		[DefaultValue(null)]
		public ImageList SmallImageList {
			get {
				return this.MyInnerRichLabel.SmallImageList;
			}
			set {
				this.MyInnerRichLabel.SmallImageList = value;
			}
		}

		/// <summary>
		/// Gets or Sets the ImageList used for large images.
		/// </summary>
		[Description("Indicates the ImageList to be used to pick the Large Images.")]
		[Category("Appearance")]
		[DefaultValue(null)]
		public ImageList LargeImageList {
			get {
				return this.MyInnerRichLabel.LargeImageList;
			}
			set {
				this.MyInnerRichLabel.LargeImageList = value;
			}
		}

		/// <summary>
		/// Gets or Sets the marked-up text shown by the control.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(true)]
		[Localizable(true)]
		[Editor(typeof(Draterio.Windows.Forms.v1.EntryLib.RichLabel.Design.RichLabelTextUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public override string Text {
			get {
				return this.MyInnerRichLabel.Text;
			}
			set {
				this.MyInnerRichLabel.Text = value;
			}
		}

		/// <summary>
		/// Gets or Sets the default text color.
		/// </summary>
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public override Color ForeColor {
			get {
				return this.MyInnerRichLabel.BackgroundStyle.ForeColor;
			}
			set {
				this.MyInnerRichLabel.BackgroundStyle.ForeColor = value;
			}
		}

		public bool ShouldSerializeForeColor() {
			// These must stay in step with ResetForeColor: ControlText is the value that is not
			// serialized.
			return !this.MyInnerRichLabel.BackgroundStyle.ForeColor.Equals(SystemColors.ControlText);
		}

		public override void ResetForeColor() {
			this.ForeColor = SystemColors.ControlText;
		}

		/// <summary>
		/// Gets or Sets the font of the control and its text.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(true)]
		public override Font Font {
			get {
				return base.Font;
			}
			set {
				base.Font = value;
				// The font is stored on the outer control and also pushed to the inner label,
				// which does the actual drawing.
				this.MyInnerRichLabel.Font = value;
			}
		}

		/// <summary>
		/// Gets or Sets the color of a Link element when hovered.
		/// </summary>
		[Category("Appearance")]
		[Description("Indicates the ForeColor of a Link element when it's hovered.")]
		public Color HoverForeColor {
			get {
				return this.MyInnerRichLabel.BackgroundStyle.HoverForeColor;
			}
			set {
				this.MyInnerRichLabel.BackgroundStyle.HoverForeColor = value;
			}
		}

		public bool ShouldSerializeHoverForeColor() {
			return !this.MyInnerRichLabel.BackgroundStyle.HoverForeColor.Equals(SystemColors.ControlText);
		}

		public void ResetHoverForeColor() {
			this.HoverForeColor = SystemColors.ControlText;
		}

		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		public override RightToLeft RightToLeft {
			get {
				return base.RightToLeft;
			}
			set {
				base.RightToLeft = value;
			}
		}

		/// <summary>
		/// Gets the styles that can be applied to individual elements.
		/// </summary>
		[Category("Appearance")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("A collection of ELRichLabelElementStyle to have a CSS style formatting to individual elements in RichLabel.")]
		public ELRichLabelElementStyleCollection ElementStyles {
			get {
				return this.MyInnerRichLabel.Styles;
			}
		}

		public bool ShouldSerializeElementStyles() {
			return this.MyInnerRichLabel.Styles.Count != 0;
		}

		public void ResetElementStyles() {
			this.ElementStyles.Clear();
		}
		#endregion

		#region Methods
		/// <summary>
		/// Executes the defined behavior when the Dispose method is called.
		/// </summary>
		protected override void Dispose(bool disposing) {
			// Dispose base
			base.Dispose (disposing);
		}
		#endregion

		#region Events
		/// <summary>
		/// Defined behavior to happen when the control's background needs to be painted.
		/// </summary>
		/// <param name="e">PaintEventArgs passed from ELShapeControlBase.OnPaint</param>
		protected override void OnPaintBackground(PaintEventArgs e) {
			// Call base.OnPaintBackground to make sure the background is 
			// painted fully and unclipped before calling PositionRichLabel()
			base.OnPaintBackground(e);
			// The background is painted before the inner label is positioned, so the border area
			// is fully drawn first.
			PositionRichLabel();
		}

		/// <summary>
		/// Defined behavior to happen when the control's size has changed.
		/// </summary>
		/// <param name="e">Event arguments.</param>
		protected override void OnSizeChanged(EventArgs e) {
			base.OnSizeChanged(e);
			PositionRichLabel();
		}

		/// <summary>
		/// Defined behavior to operations to be performed once a LinkClick event needs to be
		/// raised to the parent ELRichLabel controlled.
		/// </summary>
		/// <param name="sender">RichLabel that raised the LinkClick event.</param>
		/// <param name="e">LinkClick event arguments.</param>
		private void MyInnerRichLabel_LinkClick(object sender, Draterio.Windows.Forms.v1.EntryLib.RichLabel.LinkClickEventArgs e) {
			if(LinkClick!=null)
				LinkClick(this, e);
		}

		/// <summary>
		/// Defined behavior to operations to be performed once a Click event needs to be
		/// assigned to the parent ELRichLabel controlled.
		/// </summary>
		/// <param name="sender">RichLabel that raised the Click event.</param>
		/// <param name="e">Click event arguments.</param>
		private void MyInnerRichLabel_Click(object sender, EventArgs e) {
			base.OnClick(e);
		}

		/// <summary>
		/// Defined behavior to operations to be performed once a DoubleClick event needs to be
		/// assigned to the parent ELRichLabel controlled.
		/// </summary>
		/// <param name="sender">RichLabel that raised the DoubleClick event.</param>
		/// <param name="e">DoubleClick event arguments.</param>
		private void MyInnerRichLabel_DoubleClick(object sender, EventArgs e) {
			base.OnDoubleClick(e);
		}

		/// <summary>
		/// Defined behavior to operations to be performed once a MouseDoubleClick event needs to be
		/// assigned to the parent ELRichLabel controlled.
		/// </summary>
		/// <param name="sender">RichLabel that raised the MouseDoubleClick event.</param>
		/// <param name="e">MouseDoubleClick event arguments.</param>
		private void MyInnerRichLabel_MouseDoubleClick(object sender, MouseEventArgs e) {
			// Converts from the inner label's coordinates to this control's coordinates through
			// screen coordinates, so handlers see points relative to the outer control.
			Point clientLocation = this.PointToClient(this.MyInnerRichLabel.PointToScreen(new Point(e.X,e.Y)));
			base.OnMouseDoubleClick( new MouseEventArgs(e.Button, e.Clicks, clientLocation.X, clientLocation.Y, e.Delta));
		}

		/// <summary>
		/// Defined behavior to operations to be performed once a MouseClick event needs to be
		/// assigned to the parent ELRichLabel controlled.
		/// </summary>
		/// <param name="sender">RichLabel that raised the MouseClick event.</param>
		/// <param name="e">MouseClick event arguments.</param>
		private void MyInnerRichLabel_MouseClick(object sender, MouseEventArgs e) {
			Point clientLocation = this.PointToClient(this.MyInnerRichLabel.PointToScreen(new Point(e.X,e.Y)));
			base.OnMouseClick( new MouseEventArgs(e.Button, e.Clicks, clientLocation.X, clientLocation.Y, e.Delta));
		}
		#endregion

		#region Instance Members
		/// <summary>
		/// Uses the Control's border style to Position the RichLabel instance of the
		/// control.  This calls AdjustBorderType to deal with more specific details.
		/// </summary>
		private void PositionRichLabel() {
			// Get the starting rectangle
			Rectangle myRectangle = new Rectangle(0,0,this.Width,this.Height);
			// Get the inner rectangle dimensions
			if(this.PBorderStyle.BorderShape.BottomLeft==0 ||
				this.PBorderStyle.BorderShape.BottomRight==0 ||
				this.PBorderStyle.BorderShape.TopLeft==0 ||
				this.PBorderStyle.BorderShape.TopRight==0) 
			{
				AdjustBorderType(ref myRectangle, true);
			} 
			else {
				myRectangle = PBorderStyle.GetInnerRectangle(myRectangle);
			}
			// Move the RichLabel to be within the border
			if(!this.MyInnerRichLabel.Bounds.Equals(myRectangle))
				this.MyInnerRichLabel.Bounds = myRectangle;
		}

		/// <summary>
		/// Shrinks the rectangle according to the border type.
		/// </summary>
		private void AdjustBorderType(ref Rectangle MyRectangle, bool AdjustHeight) {
			switch(this.PBorderStyle.BorderType) {
				case BorderTypes.ThreeDThick:
				case BorderTypes.ThreeDThin:
				case BorderTypes.Raised:
				case BorderTypes.Sunken:
				case BorderTypes.Etched:
					MyRectangle.Inflate(-1,0);
					if(AdjustHeight) 
						MyRectangle.Inflate(0,-1);
					break;
				case BorderTypes.BlackBorder:
				case BorderTypes.ShadeBorder:
					// Two pixels come off each side, then one pixel of width is given back, so the
					// right inset is one pixel.
					MyRectangle.Inflate(-2,0);
					MyRectangle.Width += 1;
					if(AdjustHeight) 
						MyRectangle.Inflate(0,-2);
					break;
				case BorderTypes.ChiseledBorder:
					MyRectangle.Inflate(-2,0);
					if(AdjustHeight) 
						MyRectangle.Inflate(0,-2);
					break;
				default:
					break;
			}
		}
		#endregion
	}
}
