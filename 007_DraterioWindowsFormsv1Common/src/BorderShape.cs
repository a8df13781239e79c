/*
 * Holds the shape of each of a control's four corners as an expandable designer property, with
 * every corner Round unless set otherwise. Each corner setter first asks CheckParentState whether
 * the value is allowed. If it is, the setter stores the value and calls DoRefresh, which passes
 * the repaint request up through Parent. With no Parent the change is only stored. Parent is
 * internal, so only code in the same assembly links an instance to its owner.
 */
namespace Draterio.Windows.Forms.v1.Common
{
	using System;
	using System.Drawing;
	using System.Windows.Forms;
	using System.ComponentModel;
	using System.Drawing.Drawing2D;
	
	/// <summary>
	/// Summary description for BorderShape.
	/// </summary>
	[Serializable()]
	[TypeConverter(typeof(BorderShapeConverter))]
	public class BorderShape : IRefreshable, IDefault
	{
		/// <summary>
		/// The backing fields start as Round, which matches the DefaultValue attributes and
		/// IsDefault, so a new instance counts as default.
		/// </summary>
		private BorderShapes PTopLeft = BorderShapes.Round;
		private BorderShapes PTopRight = BorderShapes.Round;
		private BorderShapes PBottomLeft = BorderShapes.Round;
		private BorderShapes PBottomRight = BorderShapes.Round;
		internal IRefreshable Parent;

		public BorderShape(){}
		
		public BorderShape(BorderShapes topLeft, BorderShapes topRight, BorderShapes bottomLeft, BorderShapes bottomRight)
		{
			PTopLeft = topLeft;
			PTopRight = topRight;
			PBottomLeft = bottomLeft;
			PBottomRight = bottomRight;
		}

		/// <summary>
		/// Both overloads only forward to Parent, so a null Parent makes them no-ops and a detached
		/// instance can be edited without any repaint.
		/// </summary>
		public void DoRefresh()
		{
			if(Parent != null)
			{
				Parent.DoRefresh();
			}
		}

		public void DoRefresh(Rectangle RefreshRactangle)
		{
			if(Parent != null)
			{
				Parent.DoRefresh(RefreshRactangle);
			}
		}
		
		[BrowsableAttribute(false)]
		public bool IsDefault
		{
			get
			{
				// True only when all four corners are Round; any single other shape makes the
				// whole object non-default.
				return 
					(TopLeft == BorderShapes.Round && 
					TopRight == BorderShapes.Round && 
					BottomLeft == BorderShapes.Round && 
					BottomRight == BorderShapes.Round);
			}
		}
		
		[DescriptionAttribute("Indicates the shape of TopLeft corner of the control.")]
		[RefreshPropertiesAttribute(RefreshProperties.Repaint)]
		[DefaultValueAttribute(BorderShapes.Round)]
		public BorderShapes TopLeft
		{
			get
			{
				return PTopLeft;
			}
			set
			{
				// A rejected value is dropped silently: no exception is thrown, the field keeps
				// its old value and no repaint is requested.
				if(CheckParentState(value))
				{
					PTopLeft = value;
					DoRefresh();
				}
			}
		}
		
		[DescriptionAttribute("Indicates the shape of TopRight corner of the control.")]
		[RefreshPropertiesAttribute(RefreshProperties.Repaint)]
		[DefaultValueAttribute(BorderShapes.Round)]
		public BorderShapes TopRight
		{
			get
			{
				return PTopRight;
			}
			set
			{
				if(CheckParentState(value))
				{
					PTopRight = value;
					DoRefresh();
				}
			}
		}
		
		[DescriptionAttribute("Indicates the shape of BottomLeft corner of the control.")]
		[RefreshPropertiesAttribute(RefreshProperties.Repaint)]
		[DefaultValueAttribute(BorderShapes.Round)]
		public BorderShapes BottomLeft
		{
			get
			{
				return PBottomLeft;
			}
			set
			{
				if(CheckParentState(value))
				{
					PBottomLeft = value;
					DoRefresh();
				}
			}	
		}
		
		[DescriptionAttribute("Indicates the shape of BottomRight corner of the control.")]
		[RefreshPropertiesAttribute(RefreshProperties.Repaint)]
		[DefaultValueAttribute(BorderShapes.Round)]
		public BorderShapes BottomRight
		{
			get
			{
				return PBottomRight;
			}
			set
			{
				if(CheckParentState(value))
				{
					PBottomRight = value;
					DoRefresh();
				}
			}
		}
		
		/// <summary>
		/// Returns false only when three things hold: Parent's type equals BorderStyle exactly
		/// (subclasses pass), its BorderType is one of the four 3D kinds, and the requested shape
		/// is not None. For example, with BorderType Inner3D, setting TopLeft to Round returns
		/// false and is ignored, while None is accepted.
		/// </summary>
		private bool CheckParentState(BorderShapes MyBorderShape)
		{
			
			// LightTextBoxNG (x3) is an especial case, because it uses BorderStyle and in this combination
			// the BorderShape property MUST be None, NoAllowed or Deny.

			if(Parent!=null)
			{
				if(Parent.GetType()==typeof(BorderStyle) && MyBorderShape!=BorderShapes.None)
				{
					if(((BorderStyle)Parent).BorderType==BorderTypes.DoubleInner3D ||
						((BorderStyle)Parent).BorderType==BorderTypes.DoubleOuter3D ||
						((BorderStyle)Parent).BorderType==BorderTypes.Inner3D ||
						((BorderStyle)Parent).BorderType==BorderTypes.Outer3D)
					{
						return false;
					}
				}
			}
			return true;
		}
	}
}
