/*
 * A three-state checkbox control that draws one image for each mix of check state, enabled flag
 * and mouse press or hover, and draws its caption beside, above or below that image. Property
 * setters and mouse handlers only update fields and call Invalidate. OnPaint then runs
 * CalculateBounds, which sizes the box from the unchecked image, resizes the control when AutoSize
 * is on, and places box and text, before it picks and draws the image and the text. Clicks advance
 * the state through the CheckState setter, which raises CheckedChanged.
 */
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using SYSALIN.Controls.Grid.Properties;

namespace SYSALIN.Controls.Grid.Checkbox
{
	/// <summary>
	/// Implementation of a 3-state checkbox
	/// </summary>
	[ToolboxItem(true)]
	[DefaultProperty("Text")]
	[Designer(typeof(ExCheckBoxControlDesigner))]
	public class ExCheckBox : Control
	{
		private IContainer components;

		public ExCheckBox()
		{
			this.InitializeComponent();

			// UserPaint with AllPaintingInWmPaint and OptimizedDoubleBuffer lets OnPaint draw
			// everything itself into a buffer; ResizeRedraw repaints on every size change.
			this.SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			this.SetStyle(ControlStyles.OptimizedDoubleBuffer, true);
			this.SetStyle(ControlStyles.ResizeRedraw, true);
			this.SetStyle(ControlStyles.Selectable, true);
			// SupportsTransparentBackColor must be on before the BackColor assignment below,
			// because a control without this style rejects a transparent BackColor.
			this.SetStyle(ControlStyles.SupportsTransparentBackColor, true);
			this.SetStyle(ControlStyles.UserPaint, true);
			this.BackColor = Color.Transparent;

			LicenseCheck.Check();
		}

		/// <summary>
		/// The 90x25 starting size holds only until CalculateBounds runs with AutoSize on and
		/// replaces it with the measured size.
		/// </summary>
		private void InitializeComponent()
		{
			this.SuspendLayout();
			this.Name = "ExCheckBox";
			this.Size = new Size(90, 25);
			this.ResumeLayout(false);
		}

		#region Events

		/// <summary>
		/// Raises when ChechedChanged is occurs
		/// </summary>
		public event EventHandler CheckedChanged;

		#endregion Events

		#region Field

		/// <summary>
		/// Both Checked and CheckState read and write this one field, so the two properties can
		/// never disagree.
		/// </summary>
		private CheckState checkState;
		/// <summary>
		/// Starting box rectangle; CalculateBounds overwrites its size with the unchecked image's
		/// size and its position for the chosen CheckBoxPosition.
		/// </summary>
		private Rectangle boxBounds = new Rectangle(3, 3, 13, 13);
		/// <summary>
		/// Gap in pixels between the control edge and the box, between box and text, and around
		/// them when AutoSize computes the size.
		/// </summary>
		private int offSetBox = 3;
		private Size textSize = Size.Empty;
		private Point textPosition = Point.Empty;

		private CheckBoxPosition checkBoxPosition;

		/// <summary>
		/// These defaults match the Vista branch of the Style setter, so a new control looks as if
		/// Style had been set to Vista.
		/// </summary>
		private CheckBoxStyle style = CheckBoxStyle.Vista;
		private Image uncheckedImage = Resources.False_Vista;
		private Image uncheckedImageHover = Resources.False_Vista_Hover;
		private Image uncheckedImageDisabled = Resources.False_Vista_Disabled;
		private Image uncheckedImagePressed = Resources.False_Vista_Pressed;
		private Image checkedImage = Resources.True_Vista;
		private Image checkedImageHover = Resources.True_Vista_Hover;
		private Image checkedImageDisabled = Resources.True_Vista_Disabled;
		private Image checkedImagePressed = Resources.True_Vista_Pressed;
		private Image intermediateImage = Resources.Intermediate_Vista;
		private Image intermediateImageHover = Resources.Intermediate_Vista_Hover;
		private Image intermediateImageDisabled = Resources.Intermediate_Vista_Disabled;
		private Image intermediateImagePressed = Resources.Intermediate_Vista_Pressed;

		private bool autoSize = true;

		private bool threeState;

		/// <summary>
		/// Set by the mouse enter/leave and down/up handlers; OnPaint gives pressed priority over
		/// hovered.
		/// </summary>
		bool hovered;
		bool pressed;

		#endregion Field

		#region Properties

		public CheckBoxPosition CheckBoxPosition
		{
			get { return this.checkBoxPosition; }
			set
			{
				if (this.checkBoxPosition == value)
					return;

				this.checkBoxPosition = value;
				this.Invalidate();
			}
		}

		/// <summary>
		/// Reads false for Indeterminate. From Indeterminate, setting true moves to Checked and
		/// setting false moves to Unchecked, and both raise CheckedChanged; setting the value
		/// already held does nothing.
		/// </summary>
		public bool Checked
		{
			get { return this.checkState == CheckState.Checked; }
			set
			{
				if ((this.checkState == CheckState.Checked) && value)
					return;
				if ((this.checkState == CheckState.Unchecked) && !value)
					return;

				this.checkState = value ? CheckState.Checked : CheckState.Unchecked;
				this.OnCheckedChanged(EventArgs.Empty);
				this.Invalidate();
			}
		}

		/// <summary>
		/// Unlike the click cycle, this setter accepts Indeterminate even when ThreeState is false;
		/// any real change raises CheckedChanged and repaints.
		/// </summary>
		[DefaultValue(typeof(CheckState), "Unchecked")]
		[Category("Appearance")]
		[Bindable(true)]
		public CheckState CheckState
		{
			get { return this.checkState; }
			set
			{
				if (this.checkState != value)
				{
					this.checkState = value;
					this.OnCheckedChanged(EventArgs.Empty);
					this.Invalidate();
				}
			}
		}

		/// <summary>
		/// Both state setters call this after the field has changed, so subscribers read the new
		/// state; derived classes can override it to act before or instead of them.
		/// </summary>
		protected virtual void OnCheckedChanged(EventArgs e)
		{
			if (this.CheckedChanged != null)
				this.CheckedChanged(this, e);
		}

		#region Images

		/// <summary>
		/// Each image setter repaints at once, but a later change of Style overwrites all twelve
		/// images with that style's set.
		/// </summary>
		public Image UncheckedImage
		{
			get { return this.uncheckedImage; }
			set { this.uncheckedImage = value; this.Invalidate(); }
		}

		public Image UncheckedImageHover
		{
			get { return this.uncheckedImageHover; }
			set { this.uncheckedImageHover = value; this.Invalidate(); }
		}

		public Image UncheckedImageDisabled
		{
			get { return this.uncheckedImageDisabled; }
			set { this.uncheckedImageDisabled = value; this.Invalidate(); }
		}

		public Image UncheckedImagePressed
		{
			get { return this.uncheckedImagePressed; }
			set { this.uncheckedImagePressed = value; this.Invalidate(); }
		}

		public Image CheckedImage
		{
			get { return this.checkedImage; }
			set { this.checkedImage = value; this.Invalidate(); }
		}

		public Image CheckedImageHover
		{
			get { return this.checkedImageHover; }
			set { this.checkedImageHover = value; this.Invalidate(); }
		}

		public Image CheckedImageDisabled
		{
			get { return this.checkedImageDisabled; }
			set { this.checkedImageDisabled = value; this.Invalidate(); }
		}

		public Image CheckedImagePressed
		{
			get { return this.checkedImagePressed; }
			set { this.checkedImagePressed = value; this.Invalidate(); }
		}

		public Image IntermediateImage
		{
			get { return this.intermediateImage; }
			set { this.intermediateImage = value; this.Invalidate(); }
		}

		public Image IntermediateImageHover
		{
			get { return this.intermediateImageHover; }
			set { this.intermediateImageHover = value; this.Invalidate(); }
		}

		public Image IntermediateImageDisabled
		{
			get { return this.intermediateImageDisabled; }
			set { this.intermediateImageDisabled = value; this.Invalidate(); }
		}

		public Image IntermediateImagePressed
		{
			get { return this.intermediateImagePressed; }
			set { this.intermediateImagePressed = value; this.Invalidate(); }
		}

		#endregion Images

		/// <summary>
		/// Switching style reloads all twelve images from resources and discards any custom images
		/// assigned earlier, so assign custom images after Style. Setting the style already in use
		/// returns early and does not restore the defaults.
		/// </summary>
		[DefaultValue(CheckBoxStyle.Vista)]
		public CheckBoxStyle Style
		{
			get { return this.style; }
			set
			{
				if (this.style == value)
					return;

				this.style = value;

				switch (this.style)
				{
					case CheckBoxStyle.XP:
						this.uncheckedImage = Resources.Unchecked_XP;
						this.uncheckedImageHover = Resources.Unchecked_XP_Hover;
						this.uncheckedImageDisabled = Resources.Unchecked_XP_Disabled;
						this.uncheckedImagePressed = Resources.Unchecked_XP_Pressed;
						this.checkedImage = Resources.Checked_XP;
						this.checkedImageHover = Resources.Checked_XP_Hover;
						this.checkedImageDisabled = Resources.Checked_XP_Disabled;
						this.checkedImagePressed = Resources.Checked_XP_Pressed;
						this.intermediateImage = Resources.Intermediate_XP;
						this.intermediateImageHover = Resources.Intermediate_XP_Hover;
						this.intermediateImageDisabled = Resources.Intermediate_XP_Disabled;
						this.intermediateImagePressed = Resources.Intermediate_XP_Pressed;
						break;
					case CheckBoxStyle.Vista:
						this.uncheckedImage = Resources.False_Vista;
						this.uncheckedImageHover = Resources.False_Vista_Hover;
						this.uncheckedImageDisabled = Resources.False_Vista_Disabled;
						this.uncheckedImagePressed = Resources.False_Vista_Pressed;
						this.checkedImage = Resources.True_Vista;
						this.checkedImageHover = Resources.True_Vista_Hover;
						this.checkedImageDisabled = Resources.True_Vista_Disabled;
						this.checkedImagePressed = Resources.True_Vista_Pressed;
						this.intermediateImage = Resources.Intermediate_Vista;
						this.intermediateImageHover = Resources.Intermediate_Vista_Hover;
						this.intermediateImageDisabled = Resources.Intermediate_Vista_Disabled;
						this.intermediateImagePressed = Resources.Intermediate_Vista_Pressed;
						break;
					// Office keeps the Vista images for the normal and disabled checked and
					// unchecked looks, and uses Office images only for hover, pressed and every
					// indeterminate look.
					case CheckBoxStyle.Office:
						this.uncheckedImage = Resources.False_Vista;
						this.uncheckedImageHover = Resources.False_Office_Hover;
						this.uncheckedImageDisabled = Resources.False_Vista_Disabled;
						this.uncheckedImagePressed = Resources.False_Office_Pressed;
						this.checkedImage = Resources.True_Vista;
						this.checkedImageHover = Resources.True_Office_Hover;
						this.checkedImageDisabled = Resources.True_Vista_Disabled;
						this.checkedImagePressed = Resources.True_Office_Pressed;
						this.intermediateImage = Resources.Intermediate_Office;
						this.intermediateImageHover = Resources.Intermediate_Office_Hover;
						this.intermediateImageDisabled = Resources.Intermediate_Office_Disabled;
						this.intermediateImagePressed = Resources.Intermediate_Office_Pressed;
						break;
					case CheckBoxStyle.Metro:
						this.uncheckedImage = Resources.Unchecked_Metro;
						this.uncheckedImageHover = Resources.Unchecked_Metro_Hover;
						this.uncheckedImageDisabled = Resources.Unchecked_Metro_Disabled;
						this.uncheckedImagePressed = Resources.Unchecked_Metro_Pressed;
						this.checkedImage = Resources.Checked_Metro;
						this.checkedImageHover = Resources.Checked_Metro_Hover;
						this.checkedImageDisabled = Resources.Checked_Metro_Disabled;
						this.checkedImagePressed = Resources.Checked_Metro_Pressed;
						this.intermediateImage = Resources.Intermediate_Metro;
						this.intermediateImageHover = Resources.Intermediate_Metro_Hover;
						this.intermediateImageDisabled = Resources.Intermediate_Metro_Disabled;
						this.intermediateImagePressed = Resources.Intermediate_Metro_Pressed;

						break;
				}

				this.Invalidate();
			}
		}

		/// <summary>
		/// Backed by a private field rather than the base AutoSize; a new value takes effect when
		/// the repaint it requests runs CalculateBounds.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Always)]
		[DefaultValue(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)]
		[Browsable(true)]
		public override bool AutoSize
		{
			get
			{
				return this.autoSize;
			}
			set
			{
				if (this.autoSize == value)
					return;

				this.autoSize = value;
				this.Invalidate();
			}
		}

		/// <summary>
		/// Only OnClick reads this: when true, clicking a checked box goes to Indeterminate instead
		/// of Unchecked.
		/// </summary>
		[DefaultValue(false)]
		[Category("Behavior")]
		public bool ThreeState
		{
			get { return this.threeState; }
			set
			{
				if (this.threeState != value)
				{
					this.threeState = value;
					this.Invalidate();
				}
			}
		}

		#endregion Properties

		#region Event Procesor

		protected override void OnMouseEnter(EventArgs e)
		{
			this.hovered = true;
			base.OnMouseEnter(e);
			this.Invalidate();
		}

		protected override void OnMouseLeave(EventArgs e)
		{
			this.hovered = false;
			base.OnMouseLeave(e);
			this.Invalidate();
		}

		/// <summary>
		/// Pressed stays set until OnMouseUp, so the pressed image shows for as long as the button
		/// is held.
		/// </summary>
		protected override void OnMouseDown(MouseEventArgs e)
		{
			this.pressed = true;
			base.OnMouseDown(e);
			this.Invalidate();
		}

		protected override void OnMouseUp(MouseEventArgs e)
		{
			this.pressed = false;
			base.OnMouseUp(e);
			this.Invalidate();
		}

		/// <summary>
		/// Cycle: Unchecked goes to Checked; Checked goes to Indeterminate when ThreeState is on,
		/// else to Unchecked; Indeterminate goes to Unchecked. The state changes and CheckedChanged
		/// fires before base.OnClick raises Click, so Click handlers already see the new state.
		/// </summary>
		protected override void OnClick(EventArgs e)
		{
			switch (this.CheckState)
			{
				case CheckState.Unchecked:
					this.CheckState = CheckState.Checked;
					break;
				case CheckState.Checked:
					this.CheckState = this.ThreeState ? CheckState.Indeterminate : CheckState.Unchecked;
					break;
				case CheckState.Indeterminate:
					this.CheckState = CheckState.Unchecked;
					break;
			}

			base.OnClick(e);
		}

		protected override void OnPaddingChanged(EventArgs e)
		{
			base.OnPaddingChanged(e);
			this.CalculateBounds();
		}

		/// <summary>
		/// Layout is recomputed on every resize; with AutoSize on, the Bounds assignment inside
		/// CalculateBounds can raise Resize again, and that second pass computes the same size.
		/// </summary>
		protected override void OnResize(EventArgs e)
		{
			this.CalculateBounds();
		}

		protected override void OnEnabledChanged(EventArgs e)
		{
			base.OnEnabledChanged(e);
			this.Invalidate();
		}

		protected override void OnTextChanged(EventArgs e)
		{
			base.OnTextChanged(e);
			this.Invalidate();
		}

		#endregion Event Procesor

		#region Drawing Methods

		/// <summary>
		/// Measures the text and the box, sets the control size when AutoSize is on, then positions
		/// box and text for CheckBoxPosition. Example with Left, a 13x13 image, 50x15 text and no
		/// padding: width 13+3+50+3=69, height 3+max(15,13)+3=21, box at (3, 21/2-13/2=4), text at
		/// (16+3=19, 10-7=3).
		/// </summary>
		private void CalculateBounds()
		{
			// With no unchecked image the box keeps its previous size.
			if (this.uncheckedImage != null)
			{
				this.boxBounds.Width = this.uncheckedImage.Width;
				this.boxBounds.Height = this.uncheckedImage.Height;
			}

			this.textSize = TextRenderer.MeasureText(this.Text, this.Font);

			int w = this.Width, h = this.Height;
			if (this.AutoSize)
			{
				w = this.boxBounds.Width + this.offSetBox + this.textSize.Width + this.offSetBox;
				w += this.Padding.Left + this.Padding.Right;

				// Side by side, the height fits the taller of box and text; stacked, it adds box,
				// text and three gaps.
				if (this.CheckBoxPosition == CheckBoxPosition.Left || this.CheckBoxPosition == CheckBoxPosition.Right)
				{
					h = this.offSetBox + Math.Max(this.textSize.Height, this.boxBounds.Height) + this.offSetBox;
				}
				else
				{
					h = this.offSetBox + this.boxBounds.Height + this.offSetBox + this.textSize.Height + this.offSetBox;
				}
				h += this.Padding.Top + this.Padding.Bottom;

				this.Bounds = new Rectangle(this.Bounds.X, this.Bounds.Y, w, h);
			}

			if (this.CheckBoxPosition == CheckBoxPosition.Left)
			{
				this.boxBounds.X = this.offSetBox + this.Padding.Left;
				this.boxBounds.Y = (this.Bounds.Height / 2) - (this.boxBounds.Height / 2);

				this.textPosition.X = this.boxBounds.Right + this.offSetBox;
				this.textPosition.Y = this.Bounds.Height / 2 - this.textSize.Height / 2;
			}
			else if (this.CheckBoxPosition == CheckBoxPosition.Right)
			{
				// Right anchors the box against the right edge and ends the text one gap to the
				// left of it.
				this.boxBounds.X = this.Bounds.Width - this.boxBounds.Width - this.offSetBox - this.Padding.Right;
				this.boxBounds.Y = (this.Bounds.Height / 2) - (this.boxBounds.Height / 2);

				this.textPosition.X = this.boxBounds.Left - this.offSetBox - this.textSize.Width;
				this.textPosition.Y = this.Bounds.Height / 2 - this.textSize.Height / 2;
			}
			else if (this.CheckBoxPosition == CheckBoxPosition.Top)
			{
				// Top and Bottom center box and text horizontally and do not apply Padding when
				// placing them.
				this.boxBounds.X = this.Bounds.Width / 2 - this.boxBounds.Width / 2;
				this.boxBounds.Y = this.offSetBox;

				this.textPosition.X = this.Bounds.Width / 2 - this.textSize.Width / 2;
				this.textPosition.Y = this.boxBounds.Bottom + this.offSetBox;
			}
			else if (this.CheckBoxPosition == CheckBoxPosition.Bottom)
			{
				// Bottom puts the text at the top and the box under it: with 15-pixel text, box Y
				// is 3+3+15=21.
				this.textPosition.X = this.Bounds.Width / 2 - this.textSize.Width / 2;
				this.textPosition.Y = this.offSetBox;

				this.boxBounds.X = this.Bounds.Width / 2 - this.boxBounds.Width / 2;
				this.boxBounds.Y = this.offSetBox + this.textPosition.Y + this.textSize.Height;
			}
		}

		/// <summary>
		/// Layout is recomputed on every paint so changes to Text, Font or images are picked up.
		/// Within each state, disabled wins over everything, then pressed, then hovered, then the
		/// normal image.
		/// </summary>
		protected override void OnPaint(PaintEventArgs e)
		{
			base.OnPaint(e);

			this.CalculateBounds();

			if (this.CheckState == CheckState.Unchecked)
			{
				if (this.Enabled)
				{
					if (pressed)
						DrawImage(e.Graphics, this.uncheckedImagePressed);
					else if (this.hovered)
						DrawImage(e.Graphics, this.uncheckedImageHover);
					else
						DrawImage(e.Graphics, this.uncheckedImage);
				}
				else
				{
					DrawImage(e.Graphics, this.uncheckedImageDisabled);
				}
			}
			else if (this.CheckState == CheckState.Checked)
			{
				if (this.Enabled)
				{
					if (pressed)
						DrawImage(e.Graphics, this.checkedImagePressed);
					else if (this.hovered)
						DrawImage(e.Graphics, this.checkedImageHover);
					else
						DrawImage(e.Graphics, this.checkedImage);
				}
				else
				{
					DrawImage(e.Graphics, this.checkedImageDisabled);
				}
			}
			else if (this.CheckState == CheckState.Indeterminate)
			{
				if (this.Enabled)
				{
					if (pressed)
						DrawImage(e.Graphics, this.intermediateImagePressed);
					else if (this.hovered)
						DrawImage(e.Graphics, this.intermediateImageHover);
					else
						DrawImage(e.Graphics, this.intermediateImage);
				}
				else
				{
					DrawImage(e.Graphics, this.intermediateImageDisabled);
				}
			}

			this.DrawText(e.Graphics);
		}

		/// <summary>
		/// A null image draws nothing; otherwise the image is stretched to boxBounds, whose size
		/// equals the unchecked image's size.
		/// </summary>
		protected virtual void DrawImage(Graphics g, Image img)
		{
			if (img != null)
				g.DrawImage(img, this.boxBounds);
		}

		/// <summary>
		/// Text is drawn at the textPosition from the last CalculateBounds, in ForeColor when
		/// enabled and in the system gray text color otherwise.
		/// </summary>
		protected virtual void DrawText(Graphics g)
		{
			Color clr = this.Enabled ? this.ForeColor : SystemColors.GrayText;
			using (SolidBrush b = new SolidBrush(clr))
			{
				g.DrawString(this.Text, this.Font, b, this.textPosition.X, this.textPosition.Y);
			}
		}

		#endregion Drawing Methods
	}
}
