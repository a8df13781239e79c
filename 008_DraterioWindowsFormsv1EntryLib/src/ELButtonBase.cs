/*
 * A button base control that keeps its look in separate style objects (background, border, text,
 * background image, foreground image, per-state and flash) and sends the standard Control
 * appearance properties into them. Each style object gets this control as its Parent in the
 * constructor, and again whenever a setter replaces it. Flashing runs one WinForms Timer per
 * flashing part; each tick toggles that part's state, copies it into MyFlashState for the
 * BackColor part, calls DoRefresh, and disposes the timer when the count is reached. Designer
 * serialization writes a style only when its IsDefault is false.
 */
using System;
using System.Drawing;
using System.Windows.Forms;
using System.Collections.Generic;
using System.ComponentModel;
using Draterio.Windows.Forms.v1.Common;
using BorderStyle = Draterio.Windows.Forms.v1.Common.BorderStyle;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	public class ELButtonBase : KControlBase, IFlash
	{
		#region //Members
		/// <summary>
		/// Shared by all flash items: the tick handler writes the current on/off state of a
		/// BackColor flash here and resets it to false when any flash finishes.
		/// </summary>
		protected bool MyFlashState = false;
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected BorderStyle PBorderStyle = new BorderStyle();
		protected TextStyle PTextStyle = new TextStyle();
		protected BackgroundImageStyle PBackgroundImageStyle = new BackgroundImageStyle();
		protected ForegroundImageStyle PForegroundImageStyle = new ForegroundImageStyle();
		protected StateStyles PStateStyles = new StateStyles();
		protected PaintStyle PFlashStyle = new PaintStyle();
		protected Office2003Schemes POffice2003Scheme = Office2003Schemes.Blue;
		protected Office2007Schemes POffice2007Scheme= Office2007Schemes.Blue;
		/// <summary>
		/// Holds one entry per part that is flashing right now; Flash checks it so the same part is
		/// never flashed twice at once.
		/// </summary>
		List<FlashItem> MyFlashItems = new List<FlashItem>();
		#endregion

		#region //Constructor
		public ELButtonBase()
		{
			// Double buffering together with user and WM_PAINT-only painting lets the control draw
			// itself in one pass; Selectable lets it take focus.
			SetStyle(ControlStyles.DoubleBuffer, true);
			SetStyle(ControlStyles.UserPaint, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, true);
			SetStyle(ControlStyles.Selectable, true);

			// Each style object is given this control as Parent before use.
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PTextStyle.Parent = this;
			PBackgroundImageStyle.Parent = this;
			PForegroundImageStyle.Parent = this;
			PStateStyles.Parent = this;
			PFlashStyle.Parent = this;
		}
		#endregion

		#region //Methods
		/// <summary>
		/// Returns at once if flashPart is already flashing. flashSpeed becomes the timer interval
		/// in milliseconds, and WinForms Timer rejects values below 1. flashAmount counts on-phases
		/// including the closing one, so 1 shows no visible flash.
		/// </summary>
		public void Flash(int flashAmount, int flashSpeed, FlashParts flashPart)
		{
			lock(MyFlashItems)
			{
				foreach(FlashItem Item in MyFlashItems)
				{
					if(Item.FlashPart == flashPart)
					{
						return;
					}
				}
			}

			FlashItem FI = new FlashItem();
			FI.FlashAmount = flashAmount;
			FI.FlashPart = flashPart;

			// The FlashItem rides in Tag so the shared tick handler can find the state of this
			// timer.
			Timer T = new Timer();
			T.Tag = FI;
			T.Interval = flashSpeed;
			T.Tick += new EventHandler(MyFlashTimer_Tick);

			MyFlashItems.Add(FI);
			T.Start();
		}

		/// <summary>
		/// Defaults to 5 flashes at 150 ms.
		/// </summary>
		public void Flash(FlashParts flashPart)
		{
			Flash(5, 150, flashPart);
		}

		/// <summary>
		/// Flashes the background colour.
		/// </summary>
		public void Flash(int flashAmount, int flashSpeed)
		{
			Flash(flashAmount, flashSpeed, FlashParts.BackColor);
		}
		
		public void Flash()
		{
			Flash(5, 150, FlashParts.BackColor);
		}
		#endregion

		#region //Event Handlers
		/// <summary>
		/// With FlashAmount 5 the counter reaches 1 to 5 on ticks 1, 3, 5, 7 and 9. The state is on
		/// at ticks 1, 3, 5 and 7, and tick 9 ends the flash, so 4 visible flashes take about 1350
		/// ms at 150 ms.
		/// </summary>
		void MyFlashTimer_Tick(object sender, EventArgs e)
		{
			Timer T = (Timer)sender;
			// The timer stops while the tick is handled and starts again only if flashing
			// continues, so ticks never overlap.
			T.Stop();
			FlashItem FI = (FlashItem)T.Tag;

			if(FI.FlashState == false)
			{
				FI.FlashState = true;
				FI.FlashCounter++;
			}
			else
			{
				FI.FlashState = false;
			}
 
			if(FI.FlashCounter < FI.FlashAmount)
			{
				// Only BackColor has a case here; any other part counts its ticks without changing
				// MyFlashState.
				switch(FI.FlashPart)
				{
					case FlashParts.BackColor:
						MyFlashState = FI.FlashState;
						DoRefresh();
						break;
				}
				T.Start();
			}
			else
			{
				// Clearing the flag and removing the item lets the same part flash again. The
				// handler is detached before Dispose so the timer holds no reference to this
				// control.
				MyFlashState = false;
				MyFlashItems.Remove(FI);
				T.Tick -= new EventHandler(MyFlashTimer_Tick);
				T.Dispose();
			}
		}
		#endregion

		#region //Property Overrides
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override ImageLayout BackgroundImageLayout
		{
			get
			{
				return base.BackgroundImageLayout;
			}
			set
			{				
				base.BackgroundImageLayout = value;

				// Maps the Control layout onto this control's SizeMode. Zoom is treated as
				// Stretch, and None sets centring but leaves ImageAlign as it was.
				switch(value)
				{
					case ImageLayout.Center:
						PBackgroundImageStyle.SizeMode = SizeMode.CenterImage;
						PBackgroundImageStyle.ImageAlign = ContentAlignment.MiddleCenter;
						break;
					case ImageLayout.None:
						PBackgroundImageStyle.SizeMode = SizeMode.CenterImage;						
						break;
					case ImageLayout.Stretch:
					case ImageLayout.Zoom:
						PBackgroundImageStyle.SizeMode = SizeMode.StretchImage;
						break;
					case ImageLayout.Tile:
						PBackgroundImageStyle.SizeMode = SizeMode.TileImage;						
						break;
				}	
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color BackColor
		{			
			get
			{
				// Always reports Transparent. The real colour is kept in
				// BackgroundStyle.SolidColor, and the base colour is forced to Transparent.
				return Color.Transparent;
			}
			set
			{
				PBackgroundStyle.SolidColor = value;
				base.BackColor = Color.Transparent;
			}
		}

		[Editor(typeof(System.ComponentModel.Design.MultilineStringEditor), typeof(System.Drawing.Design.UITypeEditor))]
		[Browsable(true)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override string Text
		{
			get
			{
				// Text is stored in TextStyle; the setter does not pass it to the base Text.
				return PTextStyle.Text;
			}
			set
			{
				PTextStyle.Text = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Image BackgroundImage
		{
			get
			{
				// Always returns null; an assigned image is kept only in
				// BackgroundImageStyle.Image, so reading this never gives back what was set.
				return null;              
			}
			set
			{
				PBackgroundImageStyle.Image = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Font Font
		{
			get
			{
				return PTextStyle.Font;
			}
			set
			{
				PTextStyle.Font = value;
			}
		}

		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public override Color ForeColor
		{
			get
			{
				return PTextStyle.ForeColor;
			}
			set
			{
				PTextStyle.ForeColor = value;
			}
		}

		[Description("Indicates the Statetyles of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public StateStyles StateStyles
		{
			get
			{
				return PStateStyles;
			}
			set
			{
				PStateStyles = value;
			}
		}

		/// <summary>
		/// By WinForms designer convention this decides whether StateStyles is written to code:
		/// false while it still has its default values.
		/// </summary>
		public bool ShouldSerializeStateStyles()
		{
			if(PStateStyles.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		[Description("Indicates the BackgroundStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				// The new style is attached to this control before Refresh repaints it at once.
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
                Refresh();
			}
		}

		public bool ShouldSerializeBackgroundStyle()
		{
			if (PBackgroundStyle.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		[Description("Indicates the BorderStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]		
		public BorderStyle BorderStyle
		{
			get
			{
				return PBorderStyle;
			}
			set
			{
				// As with BackgroundStyle, the new border style is attached before Refresh.
				PBorderStyle = value;
				PBorderStyle.Parent = this;
                Refresh();
			}
		}

		public bool ShouldSerializeBorderStyle()
		{
			if (PBorderStyle.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		[Description("Indicates the TextStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public TextStyle TextStyle
		{
			get
			{
				return PTextStyle;
			}
			set
			{
				PTextStyle = value;
				PTextStyle.Parent = this;
                Refresh();
			}
		}

		public bool ShouldSerializeTextStyle()
		{
			if (PTextStyle.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		[Description("Indicates the BackgroundImageStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public BackgroundImageStyle BackgroundImageStyle
		{
			get
			{
				return PBackgroundImageStyle;
			}
			set
			{
				PBackgroundImageStyle = value;
				PBackgroundImageStyle.Parent = this;
                Refresh();
			}
		}

		public bool ShouldSerializeBackgroundImageStyle()
		{
			if (PBackgroundImageStyle.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}

		[Description("Indicates the ForegroundImageStyle of the control.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Category("Appearance")]
		public ForegroundImageStyle ForegroundImageStyle
		{
			get
			{
				return PForegroundImageStyle;
			}
			set
			{
				PForegroundImageStyle = value;
				PForegroundImageStyle.Parent = this;
                Refresh();
			}
		}

		public bool ShouldSerializeForegroundImageStyle()
		{
			if (PForegroundImageStyle.IsDefault == true)
			{
				return false;
			}
			else
			{
				return true;
			}
		}
		#endregion

		#region //Backwards Compatible Properties
		/// <summary>
		/// Kept for older code; the setter repaints through DoRefresh.
		/// </summary>
		[Description("Indicates the Office2003 Color Scheme to be used by the control if VisualStyle is Office2003.")]
		[DefaultValue(Office2003Schemes.Blue)]
		[Category("Appearance")]
		public Office2003Schemes Office2003Scheme
		{
			get
			{
				return POffice2003Scheme;
			}
			set
			{
				POffice2003Scheme = value;
                DoRefresh();
			}
		}

		[Description("Indicates the Office2007 Color Scheme to be used by the control if VisualStyle is Office2007.")]
		[DefaultValue(Office2007Schemes.Blue)]
		[Category("Appearance")]
		public Office2007Schemes Office2007Scheme
		{
			get
			{
				return POffice2007Scheme;
			}
			set
			{
				POffice2007Scheme = value;
                DoRefresh();
			}
		}
		#endregion

        [Category("Appearance")]
        [DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
        [Description("Indicates the FlashStyle of the control.")]
        public PaintStyle FlashStyle
        {
            get 
            { 
                return PFlashStyle; 
            }
            set 
            { 
                // This style is attached like the other styles but repaints through DoRefresh
                // instead of Refresh.
                PFlashStyle = value;
                PFlashStyle.Parent = this;
                DoRefresh();
            }
        }

        public bool ShouldSerializeFlashStyle()
        {
            if (PFlashStyle.IsDefault == true)
            {
                return false;
            }
            else
            {
                return true;
            }
        }
    }
}
