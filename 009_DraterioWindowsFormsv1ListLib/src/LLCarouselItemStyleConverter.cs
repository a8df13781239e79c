using System;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;

using System.Windows.Forms;
using System.Reflection;
using Draterio.Windows.Forms.v1.Common;

namespace Draterio.Windows.Forms.v1.ListLib
{
    /// <summary>
    /// This class is a type converter which allows the designer to store information about the LLCarouselItemStyle type in
    /// the form's Visual Studio .NET-generated 'InitializeComponent' method. 
    /// </summary>
    public class LLCarouselItemStyleConverter : ExpandableObjectConverter
    {
        /// <summary>
        /// Determines if casting of a specified source type to a LLCarouselItemStyle instance is possible.
        /// </summary>
        /// <param name="context">(System.ComponentModel.ITypeDescriptorContext)</param>
        /// <param name="sourceType">(System.Type)</param>
        public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
        {
            // Accepting InstanceDescriptor as a source lets the designer turn generated
            // construction code back into a style object.
            if (sourceType == typeof(InstanceDescriptor))
                return true;
            return base.CanConvertFrom(context, sourceType);
        }
        /// <summary>
        /// Indicates if conversion to destinationType is supported.
        /// </summary>
        /// <param name="context">(System.ComponentModel.ITypeDescriptorContext)</param>
        /// <param name="destinationType">(System.Type)</param>
        /// <exception cref=" System.ArgumentNullException">An error occurred.</exception>
        public override bool CanConvertTo(ITypeDescriptorContext context, Type destinationType)
        {
            // CanConvertTo throws on a null destination type instead of returning false, the same
            // way ConvertTo does.
            if (destinationType == null)
            {
                throw new ArgumentNullException("destinationType");
            }
            if (destinationType == typeof(InstanceDescriptor))
            {
                return true;
            }
            return base.CanConvertTo(context, destinationType);
        }

        /// <summary>
        /// Converts the given object (a valid InstanceDescriptior) to the LLCarouselItemStyle type.
        /// </summary>
        /// <param name="context">(System.ComponentModel.ITypeDescriptorContext)</param>
        /// <param name="culture">(System.Globalization.CultureInfo)</param>
        /// <param name="value">(System.Object)</param>
        /// <exception cref=" System.NotSupportedException">An error occurred.</exception>
        public override object ConvertFrom(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value)
        {
            InstanceDescriptor descriptor = value as InstanceDescriptor;
            if (descriptor != null)
            {
                // The descriptor is invoked to build the instance; a descriptor for another type
                // would fail this cast with an InvalidCastException.
                return (LLCarouselItemStyle)descriptor.Invoke();
            }
            return base.ConvertFrom(context, culture, value);
        }
        /// <summary>
        /// Converts the specified value object to the specified destinationType.
        /// </summary>
        /// <param name="value">The Object to cast to destinationType.</param>
        /// <param name="destinationType">The Type to cast value to.</param>
        /// <returns>An Object decribing how to construct a new instance of the control.</returns>
        /// <exception cref=" System.ArgumentNullException">destinationType is a null reference (Nothing in Visual Basic).</exception>
        public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destinationType)
        {
            if (destinationType == null)
            {
                throw new ArgumentNullException("destinationType");
            }
            if ((value is LLCarouselItemStyle))
            {
                if (destinationType == typeof(InstanceDescriptor))
                {
                    // Only the public parameterless constructor is described, so the generated
                    // code creates a default instance and the Content-serialized sub-styles and
                    // other properties are then written as separate assignments on it.
                    ConstructorInfo member = typeof(LLCarouselItemStyle).GetConstructor(System.Type.EmptyTypes);
                    if (member != null)
                    {
                        // An empty argument array matches the parameterless constructor; the
                        // descriptor is left incomplete so the designer also emits the property
                        // values.
                        return new InstanceDescriptor(member, new object[0], false);
                    }
                }
            }
            // Any other value or destination type, including a missing constructor, falls back to
            // the base converter.
            return base.ConvertTo(context, culture, value, destinationType);
        }
    }
}
