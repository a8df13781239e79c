/*
 * Lets the forms designer write an expandable style object into generated code, and holds optional
 * overrides for how a header state paints its background and border. Each override starts at a
 * "not set" value: Color.Empty for colours, -1 for the angle, an empty blend collection, and
 * LinearGradient for the paint type. Each property setter stores its value and then calls
 * DoRefresh, which asks Parent to repaint. UpdatePaintStyle later copies only the values that are
 * set onto a PaintStyle. IsDefault and the ShouldSerialize methods use the same "not set" values.
 */
using System;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Drawing2D;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing.Text;
using System.Drawing.Imaging;
using System.Xml.Serialization;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	#region EntryBoxButtonStyleConverter
	internal class EntryBoxButtonStyleConverter : ExpandableObjectConverter 
	{
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) 
		{
			// Returning true here makes the designer serializer call ConvertTo for an
			// InstanceDescriptor.
			if( destType == typeof(InstanceDescriptor) ) {
				return true;
			}
			return base.CanConvertTo(context, destType);
		}
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType) 
		{
			if( destType == typeof(InstanceDescriptor) ) 
			{
				// The descriptor names the parameterless EntryBoxButtonStyle constructor with no
				// arguments. Because isComplete is false, the serializer writes a plain
				// constructor call and then writes the object's properties separately.
				System.Reflection.ConstructorInfo ci = typeof(EntryBoxButtonStyle).GetConstructor(Type.EmptyTypes);
				return new InstanceDescriptor(ci, null, false);
			}
			else if (destType == typeof(string))
			{
				// The empty string leaves no summary text beside the expandable node in the
				// property grid.
				return "";
			}
			
			return base.ConvertTo(context, culture, value, destType);
		}
	}
	#endregion

	#region	ELDataGridViewHeaderStateStyle
	[Serializable,TypeConverter(typeof(ELDataGridViewHeaderStateStyleConverter))]
	public class ELDataGridViewHeaderStateStyle:IRefreshable,IDefault
	{
		#region Fields

		protected Color	  PBackgroundGradientStartColor = Color.Empty;
		protected Color	  PBackgroundGradientEndColor = Color.Empty;
		protected Color	  PBackgroundSolidColor = Color.Empty;
		protected GradientBlendCollection	PBackgroundGradientBlend = new GradientBlendCollection();
		protected float		PBackgroundGradientAngle = -1;
		protected PaintTypes  PBackgroundPaintType;
		protected Color		PBorderColor = Color.Empty;
		/// <summary>
		/// Parent is null until an owner sets it. While it is null, DoRefresh does nothing, so
		/// setters only store their values.
		/// </summary>
		internal IRefreshable Parent;


		#endregion

		#region Constructor

		public ELDataGridViewHeaderStateStyle()
		{
		}

		#endregion

		#region Methods

		public void DoRefresh()
		{
			if (Parent != null)
			{
				Parent.DoRefresh();
			}
		}
	
		/// <summary>
		/// Passes the rectangle on to the parent, so the parent can repaint just that area.
		/// </summary>
		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if (Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}

		/// <summary>
		/// Copies only the values that are set. For example, if only BorderColor and the solid
		/// colour are set, only SolidColor changes on MyPaintStyle. BorderColor is never copied
		/// here.
		/// </summary>
		internal void UpdatePaintStyle(PaintStyle MyPaintStyle)
		{
			if (PBackgroundGradientStartColor != Color.Empty) MyPaintStyle.GradientStartColor = PBackgroundGradientStartColor;
			if (PBackgroundGradientEndColor != Color.Empty) MyPaintStyle.GradientEndColor = PBackgroundGradientEndColor;
			if (PBackgroundSolidColor != Color.Empty) MyPaintStyle.SolidColor = PBackgroundSolidColor;
			// A non-empty blend list replaces all of the target's blends. An empty list leaves the
			// target's blends as they are.
			if (PBackgroundGradientBlend.Count > 0) 
			{
				MyPaintStyle.GradientBlend.Clear();
				foreach(GradientBlend GB in PBackgroundGradientBlend) 
				{
					// Each entry is copied into a new GradientBlend, so later edits to an entry in
					// this style do not change MyPaintStyle.
					GradientBlend B = new GradientBlend();
					B.Factor = GB.Factor;
					B.Position = GB.Position;
					MyPaintStyle.GradientBlend.Add(B);
				}
			}
			// Because -1 means "not set", an angle of exactly -1 is never applied.
			if (PBackgroundGradientAngle != -1) MyPaintStyle.GradientAngle = PBackgroundGradientAngle;
			// LinearGradient is also the "not set" value, so this method can only change the
			// target's paint type to a different type.
			if (PBackgroundPaintType != PaintTypes.LinearGradient) MyPaintStyle.PaintType = PBackgroundPaintType;
		}

		#endregion

		#region Public Properties

		/// <summary>
		/// True only when all seven fields hold their "not set" values. The property is hidden from
		/// the property grid.
		/// </summary>
		[Browsable(false)]
		public bool IsDefault 
		{
			get 
			{
				return	(PBackgroundGradientStartColor == Color.Empty &&
						PBackgroundGradientEndColor == Color.Empty &&
						PBackgroundSolidColor == Color.Empty &&
						PBackgroundGradientBlend.Count == 0 &&
						PBackgroundGradientAngle == -1 &&
						PBackgroundPaintType == PaintTypes.LinearGradient &&
						PBorderColor == Color.Empty);
			}
		}

		[Description("Indicates the Start color of Gradient drawing.")]
		public Color BackgroundGradientStartColor
		{
			get
			{
				return PBackgroundGradientStartColor;
			}
			set
			{
				PBackgroundGradientStartColor = value;
				DoRefresh();
			}
		}
		/// <summary>
		/// The designer writes this colour into code only when it is not Color.Empty.
		/// </summary>
		public bool ShouldSerializeBackgroundGradientStartColor()
		{
			return !PBackgroundGradientStartColor.Equals(Color.Empty);
		}
		public void ResetBackgroundGradientStartColor()
		{
			// Resetting goes through the property setter so that the parent still repaints.
			BackgroundGradientStartColor = Color.Empty;
		}
	
		[Description("Indicates the End color of Gradient drawing.")]
		public Color BackgroundGradientEndColor
		{
			get
			{
				return PBackgroundGradientEndColor;
			}
			set
			{
				PBackgroundGradientEndColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBackgroundGradientEndColor()
		{
			return !PBackgroundGradientEndColor.Equals(Color.Empty);
		}
		public void ResetBackgroundGradientEndColor()
		{
			BackgroundGradientEndColor = Color.Empty;
		}
		
		[Description("Indicates the Solid color of drawing.")]
		public Color BackgroundSolidColor
		{
			get
			{
				return PBackgroundSolidColor;
			}
			set
			{
				PBackgroundSolidColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBackgroundSolidColor()
		{
			return ! PBackgroundSolidColor.Equals( Color.Empty );
		}
		public void ResetBackgroundSolidColor()
		{
			BackgroundSolidColor = Color.Empty;
		}		

		/// <summary>
		/// With Content visibility, the designer writes the collection's items rather than
		/// assigning the property itself.
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Content)]
		[Description("Indicates the Blend Factor and Positions for Gradient drawing.")]
		public GradientBlendCollection BackgroundGradientBlend
		{
			get
			{
				return PBackgroundGradientBlend;
			}
			set
			{
				PBackgroundGradientBlend = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBackgroundGradientBlend() 
		{
			return ! (PBackgroundGradientBlend.Count == 0);
		}
		public void ResetBackgroundGradientBlend()
		{
			// Reset assigns a new collection instead of clearing the old one, so any other
			// reference to the old collection keeps its entries.
			BackgroundGradientBlend = new GradientBlendCollection();
		}		

		[Description("Indicates the Angle for the Gradient drawing.")]	
		[DefaultValue(-1.0f)]
		[Editor(typeof(GradientAngleUITypeEditor), typeof(System.Drawing.Design.UITypeEditor))]
		public float BackgroundGradientAngle
		{
			get
			{
				return PBackgroundGradientAngle;
			}
			set
			{
				PBackgroundGradientAngle = value;
				DoRefresh();
			}
		}

		[Description("Indicates the type of painting whether it should be LinearGradient or Solid.")]
		[DefaultValue(PaintTypes.LinearGradient)]
		public PaintTypes BackgroundPaintType
		{
			get
			{
				return PBackgroundPaintType;
			}
			set
			{
				PBackgroundPaintType = value;
				DoRefresh();
			}
		}

		[Description("Indicates the BorderColor of drawing.")]
		public Color BorderColor
		{
			get
			{
				return PBorderColor;
			}
			set
			{
				PBorderColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBorderColor()
		{
			return ! PBorderColor.Equals( Color.Empty );
		}
		public void ResetBorderColor()
		{
			BorderColor = Color.Empty;
		}		
			
		#endregion
	}
	#endregion
}
