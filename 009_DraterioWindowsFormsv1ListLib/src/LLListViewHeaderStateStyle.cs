namespace Draterio.Windows.Forms.v1.ListLib
{
	using System;
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Design;
	using Draterio.Windows.Forms.v1.Common;
	
	#region LLListViewHeaderStateStyle
    /// <summary>
    /// Style of Column Header State for LLListView.
    /// </summary>
    [Serializable]
	[TypeConverter(typeof(LLListViewHeaderStateStyleConverter))]
	public class LLListViewHeaderStateStyle : IRefreshable , IDefault
	{
		
		#region IRefreshable Members

		public void DoRefresh()
		{
			if (Parent != null) Parent.DoRefresh();
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null) Parent.DoRefresh(RefreshRactangle);
		}
		#endregion

		#region Properties

		#region IDefault Interface
        /// <summary>
        /// Indicates that all property values follow the default values.
        /// </summary>
        [Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// Default means nothing has been set: empty colours, no blend entries, angle -1
				// and LinearGradient paint type, which are the field initial values.
				return 
                    (PBackgroundGradientStartColor == Color.Empty && 
                     PBackgroundGradientEndColor == Color.Empty && 
                     PBackgroundSolidColor == Color.Empty && 
                     PBackgroundGradientBlend.Count == 0 && 
                     PBackgroundGradientAngle == -1f && 
                     PBackgroundPaintType == PaintTypes.LinearGradient && 
                     PBorderColor == Color.Empty 
					);
			}
		}

        /// <summary>
        /// Indicates the Start color of Gradient drawing.
        /// </summary>
		[Description("Indicates the Start color of Gradient drawing.")]
		public Color BackgroundGradientStartColor
		{
			get { return PBackgroundGradientStartColor; }
			set
			{
				PBackgroundGradientStartColor = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Determines if the BackgroundGradientStartColor property has been set.
		/// </summary>
		/// <returns>True if the BackgroundGradientStartColor should be serialized; otherwise, false.</returns>
		public bool ShouldSerializeBackgroundGradientStartColor()
		{
			return !PBackgroundGradientStartColor.Equals(Color.Empty);
		}
		
		/// <summary>
		/// Resets the BackgroundGradientStartColor property to its default value.
		/// </summary>
		public void ResetBackgroundGradientStartColor ()
		{
			BackgroundGradientStartColor = Color.Empty;
		}
		
        /// <summary>
        /// Indicates the End color of Gradient drawing.
        /// </summary>
		[Description("Indicates the End color of Gradient drawing.")]
		public Color BackgroundGradientEndColor
		{
			get { return PBackgroundGradientEndColor; }
			set
			{
				PBackgroundGradientEndColor = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Determines if the BackgroundGradientEndColor property has been set.
		/// </summary>
		/// <returns>True if the BackgroundGradientEndColor should be serialized; otherwise, false.</returns>
		public bool ShouldSerializeBackgroundGradientEndColor()
		{
			return !PBackgroundGradientEndColor.Equals(Color.Empty);
		}
		
		/// <summary>
		/// Resets the BackgroundGradientEndColor property to its default value.
		/// </summary>
		public void ResetBackgroundGradientEndColor ()
		{
			BackgroundGradientEndColor = Color.Empty;
		}
		
        /// <summary>
        /// Indicates the Solid color of drawing.
        /// </summary>
		[Description("Indicates the Solid color of drawing.")]
		public Color BackgroundSolidColor
		{
			get { return PBackgroundSolidColor; }
			set
			{
				PBackgroundSolidColor = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Determines if the BackgroundSolidColor property has been set.
		/// </summary>
		/// <returns>True if the BackgroundSolidColor should be serialized; otherwise, false.</returns>
		public bool ShouldSerializeBackgroundSolidColor()
		{
			return !PBackgroundSolidColor.Equals(Color.Empty);
		}
		
		/// <summary>
		/// Resets the BackgroundSolidColor property to its default value.
		/// </summary>
		public void ResetBackgroundSolidColor ()
		{
			BackgroundSolidColor = Color.Empty;
		}
		
        /// <summary>
        /// Indicates the Blend Factor and Positions for Gradient drawing.
        /// </summary>
		[Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public GradientBlendCollection BackgroundGradientBlend
		{
			get { return PBackgroundGradientBlend; }
			set
			{
				PBackgroundGradientBlend = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Determines if the BackgroundGradientBlend property has been set.
		/// </summary>
		/// <returns>True if the BackgroundGradientBlend should be serialized; otherwise, false.</returns>
		public bool ShouldSerializeBackgroundGradientBlend()
		{
			return !(PBackgroundGradientBlend.Count == 0);
		}
		
		/// <summary>
		/// Resets the BackgroundGradientBlend property to its default value.
		/// </summary>
		public void ResetBackgroundGradientBlend ()
		{
			// A new empty collection, not Clear(), so any caller still holding the old collection
			// is unaffected.
			BackgroundGradientBlend = new GradientBlendCollection();
		}
		
        /// <summary>
        /// Indicates the Angle for the Gradient drawing.
        /// </summary>
		[Description("Indicates the Angle for the Gradient drawing."),
		Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor)) ,DefaultValue(-1.0f)]
		public float BackgroundGradientAngle
		{
			get { return PBackgroundGradientAngle; }
			set
			{
				PBackgroundGradientAngle = value;
				DoRefresh();
			}
		}
		

        /// <summary>
        /// Indicates the type of painting whether it should
        /// be LinearGradient or Solid.
        /// </summary>
	    [Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
		[DefaultValue(PaintTypes.LinearGradient)]
		public PaintTypes BackgroundPaintType
		{
			get {return PBackgroundPaintType;}
			set
			{
				PBackgroundPaintType = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Indicates the BorderColor of drawing.
		/// </summary>
		[ Description("Indicates the BorderColor of drawing.")]
		public Color BorderColor
		{
			get {return PBorderColor;}
			set
			{
				PBorderColor = value;
				DoRefresh();
			}
		}
		
		/// <summary>
		/// Determines if the BorderColor property has been set.
		/// </summary>
		/// <returns>True if the BorderColor should be serialized; otherwise, false.</returns>
		public bool ShouldSerializeBorderColor()
		{
			return !PBorderColor.Equals (Color.Empty);
		}
		
		/// <summary>
		/// Resets the BorderColor property to its default value.
		/// </summary>
		public void ResetBorderColor ()
		{
			BorderColor = Color.Empty;
		}
		#endregion

		#endregion
		
		#region Variables
		/// <summary>
		/// Without an initializer this takes the enum default, which IsDefault assumes to be
		/// LinearGradient.
		/// </summary>
		protected PaintTypes PBackgroundPaintType;
		protected Color PBackgroundGradientStartColor = Color.Empty;
		protected Color PBackgroundGradientEndColor = Color.Empty;
		protected Color PBackgroundSolidColor = Color.Empty;
		protected GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
		protected float PBackgroundGradientAngle = -1.0f;
		protected Color PBorderColor = Color.Empty;
		
		#endregion
		
		
		/// <summary>
		/// Receives refresh requests from property setters; changes are not repainted while it is
		/// null.
		/// </summary>
		internal IRefreshable Parent;
		
		#region Constructor

		public LLListViewHeaderStateStyle()
		{
			
		}
		#endregion

		#region Internal Function
		/// <summary>
		/// Overlays only the values that were set onto the given paint style, leaving its own
		/// values where this style holds the default.
		/// </summary>
		internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
		{
			if (PBackgroundGradientStartColor != Color.Empty) MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;
			if (PBackgroundGradientEndColor != Color.Empty) MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;
			if (PBackgroundSolidColor != Color.Empty) MyPaintStyle.SolidColor = PBackgroundSolidColor;
			if (PBackgroundGradientBlend.Count > 0)
			{
				// A non-empty blend replaces the target blend completely instead of merging.
				MyPaintStyle.GradientBlend.Clear();
				foreach (GradientBlend MyGradientBlend in PBackgroundGradientBlend)
				{
					// Entries are copied so later edits to this style do not change the paint
					// style.
					GradientBlend CloneGradientBlend = new GradientBlend();
					CloneGradientBlend.Factor = MyGradientBlend.Factor;
					CloneGradientBlend.Position = MyGradientBlend.Position;
					MyPaintStyle.GradientBlend.Add(CloneGradientBlend);
				}
			}
			if (PBackgroundGradientAngle != -1.0f) MyPaintStyle.GradientAngle = PBackgroundGradientAngle;
			// LinearGradient counts as unset, so this style can never force a target back to
			// LinearGradient.
			if (PBackgroundPaintType != PaintTypes.LinearGradient) MyPaintStyle.PaintType = PBackgroundPaintType;
		}
		#endregion
	}
	#endregion
}
