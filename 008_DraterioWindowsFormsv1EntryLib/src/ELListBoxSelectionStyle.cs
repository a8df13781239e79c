/*
 * Holds the appearance settings for a list box's selected item (a background paint style, a border
 * style, an item text color and a description color) and lets a forms designer store them. A
 * property change calls DoRefresh, which passes the request up to the owning Parent. The two child
 * styles get this object as their Parent, so their changes reach the owner through the same chain.
 * The converter tells the designer to rebuild the object with its parameterless constructor and
 * then write out its contents.
 */
using System;
using System.Drawing;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using System.Globalization;
using System.Reflection;

using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.EntryLib
{
	internal class ELListBoxSelectionStyleConverter : ExpandableObjectConverter 
     {
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) 
        {
            if (destType == typeof(InstanceDescriptor)) 
            {
                return true;
            }                        
            return base.CanConvertTo(context, destType);
        }
        
        /// <summary>
        /// For InstanceDescriptor the descriptor names the parameterless constructor with no
        /// arguments and isComplete false, so the serializer creates a default instance and then
        /// writes the properties that ShouldSerialize reports as changed. For string it returns an
        /// empty string, so the property grid shows no summary text next to the expandable entry.
        /// </summary>
        public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) 
        {
            if (destType == typeof(InstanceDescriptor)) 
            {
                ConstructorInfo ci = typeof(ELListBoxSelectionStyle).GetConstructor(System.Type.EmptyTypes);
                return new InstanceDescriptor(ci, null, false);
            }
			
            if (destType == typeof(string)) 
            {
				return "";
            }            
            return base.ConvertTo(context, culture, value, destType);
        }         
    }	
	
	[ Serializable, TypeConverter(typeof(ELListBoxSelectionStyleConverter)) ] 
	public class ELListBoxSelectionStyle : IRefreshable, IDisposable, IDefault
	{
		// Stores the reference to the parent object implementing IRefreshable
		internal IRefreshable Parent;
		/// <summary>
		/// Each child style is created here, so the getters never return null before a setter runs.
		/// </summary>
		protected PaintStyle PBackgroundStyle = new PaintStyle();
		protected BorderStyle PBorderStyle = new BorderStyle();
		protected Color PItemForeColor = SystemColors.ControlText;
		protected Color PDescriptionColor = SystemColors.ControlDark;
        
		/// <summary>
		/// The child styles must point back to this object, or their change notifications would
		/// stop here and never reach the owning Parent.
		/// </summary>
		public ELListBoxSelectionStyle()
		{
			PBackgroundStyle.Parent = this;
			PBorderStyle.Parent = this;
			PBorderStyle.EdgeRadius = 4;
		}
        #region IRefreshable Members

        /// <summary>
        /// With no Parent attached yet, a change is stored but nothing is repainted.
        /// </summary>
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

        #region IDisposable Members

        public void Dispose()
        {
            //Dispose all dispozable objects within
            PBackgroundStyle.Dispose();
            PBorderStyle.Dispose();
        }
        #endregion

        #region IDefault Members
        [Browsable(false)]
        public bool IsDefault
        {
            get
            {
                // True only when all four settings match their starting values. A single changed
                // color is enough to make it false.
                return PBackgroundStyle.IsDefault &&
                       PBorderStyle.IsDefault &&
                       PItemForeColor == SystemColors.ControlText &&
                       PDescriptionColor == SystemColors.ControlDark;
            }
        }
        #endregion

        #region Public Properties

        [ 
        Description("Indicates the BackgroundStyle of the Selection."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content),
        Category("Appearance")
        ]
		public PaintStyle BackgroundStyle
		{
			get
			{
				return PBackgroundStyle;
			}
			set
			{
				// The new style is re-parented before the refresh, so its own later changes also
				// travel up through this object.
				PBackgroundStyle = value;
				PBackgroundStyle.Parent = this;
				DoRefresh();
			}
		}
		/// <summary>
		/// The designer finds ShouldSerializeX and ResetX by name. These methods decide which
		/// settings are written to the generated code and which ones the grid can reset.
		/// </summary>
		public bool ShouldSerializeBackgroundStyle()
		{
			return (!PBackgroundStyle.IsDefault);
		}
		[ 
        Category("Appearance"), 
        Description("Indicates the BorderStyle of the Selection."),
        DesignerSerializationVisibility(DesignerSerializationVisibility.Content)
        ]
		public BorderStyle BorderStyle
		{
			get
			{
				return PBorderStyle;
			}
			set
			{
				PBorderStyle = value;
				PBorderStyle.Parent = this;
				DoRefresh();
			}
		}
		public bool ShouldSerializeBorderStyle()
		{
			return (!PBorderStyle.IsDefault);
		}

		[
		Category("Appearance"),
		Description("Indicates the ForeColor of the item.")
		]
		public Color ItemForeColor
		{
			get
			{
				return PItemForeColor;
			}
			set
			{
				PItemForeColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeItemForeColor()
		{
			return (!PItemForeColor.Equals(SystemColors.ControlText));
		}
		public void ResetItemForeColor()
		{
			ItemForeColor = SystemColors.ControlText;
		}

		[ 
        Description("Indicates the Color of the item description."),
        Category("Appearance")
        ]
		public Color DescriptionColor
		{
			get
			{
				return PDescriptionColor;
			}
			set
			{
				PDescriptionColor = value;
				DoRefresh();
			}
		}
		public bool ShouldSerializeDescriptionColor()
		{
			return (!PDescriptionColor.Equals(SystemColors.ControlDark));
		}
		public void ResetDescriptionColor()
		{
			DescriptionColor = SystemColors.ControlDark;
		}
        #endregion
	}
}
