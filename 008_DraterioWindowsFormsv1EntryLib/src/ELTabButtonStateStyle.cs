/*
 * Holds optional overrides for how a tab button is drawn in one state: background colors, gradient
 * blend, angle, paint type, fore color and border. Each field starts at a sentinel meaning "not
 * set" (Color.Empty, an empty blend collection, angle -1, LinearGradient, Edges), and IsDefault is
 * true only while all of them still hold it. UpdatePaintStyle and UpdateBorderStyle copy just the
 * set values onto a PaintStyle or BorderStyle supplied by the caller, leaving the rest of that
 * target as it was. Every setter calls DoRefresh, which hands the change to the Parent when one is
 * assigned.
 */
#region Using Directives

using System;
using System.Drawing;
using System.Drawing.Design;
using System.ComponentModel;

using Draterio.Windows.Forms.v1.Common;

#endregion

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region ELTabButtonStateStyle Class

	[Serializable]
	[TypeConverterAttribute(typeof(ELTabButtonStateStyleConverter))]
	public class ELTabButtonStateStyle : IRefreshable, IDisposable, IDefault
	{
		#region Constructor/Destructors

		public ELTabButtonStateStyle()
		{
		}

		#endregion Constructor/Destructors

		#region Public Methods

		#region InterFace IRefreshable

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

		#endregion InterFace IRefreshable

		#region InterFace IDisposable

		public void Dispose()
		{
		}

		#endregion InterFace IDisposable

		[Browsable(false)]
		public bool IsDefault
		{
			get
			{
				// Compares each field to its sentinel; the angle check is an exact float compare
				// against -1, so any other value, including 0, counts as set.
				bool MyResult = ((PBackgroundGradientStartColor == Color.Empty)
					&& (PBackgroundGradientEndColor == Color.Empty)
					&& (PBackgroundSolidColor == Color.Empty)
					&& (PBackgroundGradientBlend.Count == 0)
					&& (PBackgroundGradientAngle == (-1f))
					&& (PBackgroundPaintType == PaintTypes.LinearGradient)
					&& (PForeColor == Color.Empty)
					&& (PBorderBorderColor == Color.Empty)
					&& (PBorderBorderType == BorderTypes.Edges));
				
				return MyResult;
			}
		}

		#region Colors Catagory

		[Description("Indicates the Start color of Gradient drawing.")]
		public Color BackgroundGradientStartColor
		{
			get
			{
				return (PBackgroundGradientStartColor);
			}
			set
			{
				PBackgroundGradientStartColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeBackgroundGradientStartColor()
		{ return (!PBackgroundGradientStartColor.Equals(Color.Empty)); }

		/// <summary>
		/// The Reset methods assign through the property rather than the field, so resetting also
		/// triggers a refresh.
		/// </summary>
		public void ResetBackgroundGradientStartColor()
		{ BackgroundGradientStartColor = Color.Empty; }

		[Description("Indicates the End color of Gradient drawing.")]
		public Color BackgroundGradientEndColor
		{
			get
			{
				return (PBackgroundGradientEndColor);
			}
			set
			{
				PBackgroundGradientEndColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeBackgroundGradientEndColor()
		{ return (!PBackgroundGradientEndColor.Equals(Color.Empty)); }

		public void ResetBackgroundGradientEndColor()
		{ BackgroundGradientEndColor = Color.Empty; }

		[Description("Indicates the Solid color of drawing.")]
		public Color BackgroundSolidColor
		{
			get
			{
				return (PBackgroundSolidColor);
			}
			set
			{
				PBackgroundSolidColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeBackgroundSolidColor()
		{ return (!PBackgroundSolidColor.Equals(Color.Empty)); }

		public void ResetBackgroundSolidColor()
		{ BackgroundSolidColor = Color.Empty; }

		#endregion Colors Catagory

		#region Behaviour Catagory

		[Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		public GradientBlendCollection BackgroundGradientBlend
		{
			get
			{
				return (PBackgroundGradientBlend);
			}
			set
			{
				PBackgroundGradientBlend = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// An empty blend collection is the not-set state, so only a non-empty one is written by
		/// the designer.
		/// </summary>
		public bool ShouldSerializeBackgroundGradientBlend()
		{ return (PBackgroundGradientBlend.Count != 0); }

		public void ResetBackgroundGradientBlend()
		{ BackgroundGradientBlend = new GradientBlendCollection(); }

		/// <summary>
		/// The DefaultValue of -1 is the not-set sentinel; the designer omits the property while it
		/// holds that value, so no ShouldSerialize method is needed.
		/// </summary>
		[Description("Indicates the Angle for the Gradient drawing.")]
		[Editor(typeof(GradientAngleUITypeEditor), typeof(UITypeEditor)), DefaultValue(-1.0f)]
		public float BackgroundGradientAngle
		{
			get
			{
				return (PBackgroundGradientAngle);
			}
			set
			{
				PBackgroundGradientAngle = value;
				DoRefresh();
			}
		}

		/// <summary>
		/// LinearGradient is the sentinel here, so choosing it explicitly cannot be told apart from
		/// leaving it unset: UpdatePaintStyle then keeps the target's paint type.
		/// </summary>
		[Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
		[DefaultValue(PaintTypes.LinearGradient)]
		public PaintTypes BackgroundPaintType
		{
			get
			{
				return (this.PBackgroundPaintType);
			}
			set
			{
				this.PBackgroundPaintType = value;
				DoRefresh();
			}
		}

		#endregion Behaviour Catagory

		#region Borders Catagory

		[Description("Indicates the Color of the Border to be drawn.")]
		public Color BorderBorderColor
		{
			get
			{
				return (PBorderBorderColor);
			}
			set
			{
				PBorderBorderColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeBorderBorderColor()
		{ return (!PBorderBorderColor.Equals(Color.Empty)); }

		public void ResetBorderBorderColor()
		{ BorderBorderColor = Color.Empty; }

		[Description("Indicates the BorderType of the Border to be drawn.")]
		[DefaultValue(BorderTypes.Edges)]
		public BorderTypes BorderBorderType
		{
			get
			{
				return (PBorderBorderType);
			}
			set
			{
				PBorderBorderType = value;
				DoRefresh();
			}
		}

		#endregion Borders Catagory

		#region Colors Catagory

		[Description("Indicates the ForeColor of drawing.")]
		public Color ForeColor
		{
			get
			{
				return (PForeColor);
			}
			set
			{
				PForeColor = value;
				DoRefresh();
			}
		}

		public bool ShouldSerializeForeColor()
		{ return (!PForeColor.Equals(Color.Empty)); }

		public void ResetForeColor()
		{ ForeColor = Color.Empty; }

		#endregion Colors Catagory

		#endregion Public Methods

		#region Protected Methods

		/// <summary>
		/// Applies this state's overrides on top of a base style. For example, with only
		/// BackgroundSolidColor set to Red, the target keeps its gradient colors, angle and paint
		/// type, and only its SolidColor becomes Red.
		/// </summary>
		internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
		{
			if (PBackgroundGradientStartColor != Color.Empty)
				MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;

			if (PBackgroundGradientEndColor != Color.Empty)
				MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;

			if (PBackgroundSolidColor != Color.Empty)
				MyPaintStyle.SolidColor = PBackgroundSolidColor;

			if (PBackgroundGradientBlend.Count > 0)
			{
				// A non-empty blend replaces the target's blend as a whole rather than merging
				// with it; each entry is copied into a new GradientBlend so the target does not
				// share entry objects with this style.
				MyPaintStyle.GradientBlend.Clear();

				foreach (GradientBlend MyGradientBlend in PBackgroundGradientBlend)
				{
					GradientBlend NewGradientBlend = new GradientBlend();
					NewGradientBlend.Factor = MyGradientBlend.Factor;
					NewGradientBlend.Position = MyGradientBlend.Position;
					MyPaintStyle.GradientBlend.Add(NewGradientBlend);
				}
			}

			if (PBackgroundGradientAngle != -1)
				MyPaintStyle.GradientAngle = PBackgroundGradientAngle;

			if (PBackgroundPaintType != PaintTypes.LinearGradient)
				MyPaintStyle.PaintType = PBackgroundPaintType;
		}

		/// <summary>
		/// Same rule for the border: Color.Empty and Edges leave the target BorderStyle's color and
		/// type untouched.
		/// </summary>
		internal void UpdateBorderStyle(BorderStyle MyBorderStyle)
		{
			if (PBorderBorderColor != Color.Empty)
				MyBorderStyle.SolidColor = PBorderBorderColor;

			if (PBorderBorderType != BorderTypes.Edges)
				MyBorderStyle.BorderType = PBorderBorderType;
		}

		#endregion Private Methods

		#region Private Members

		private Color PBackgroundGradientStartColor = Color.Empty;
		private Color PBackgroundGradientEndColor = Color.Empty;
		private Color PBackgroundSolidColor = Color.Empty;
		private GradientBlendCollection PBackgroundGradientBlend = new GradientBlendCollection();
		private float PBackgroundGradientAngle = -1;
		private PaintTypes PBackgroundPaintType = PaintTypes.LinearGradient;

		private Color PForeColor = Color.Empty;
		
		private Color PBorderBorderColor = Color.Empty;
		private BorderTypes PBorderBorderType = BorderTypes.Edges;

		/// <summary>
		/// Set by the owning object; while null, property changes are stored but no refresh is
		/// requested.
		/// </summary>
		internal IRefreshable Parent;
		#endregion Private Members
	}

	#endregion ELTabButtonStateStyle Class

	#region Sub Classes

	#endregion Sub Classes
}
