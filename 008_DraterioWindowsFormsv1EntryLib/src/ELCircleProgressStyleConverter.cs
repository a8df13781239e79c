namespace Draterio.Windows.Forms.v1.EntryLib {
	using System;
	using System.ComponentModel;
	using System.Reflection;
	using System.ComponentModel.Design.Serialization;

	/// <summary>
	/// Provides a type converter to ELCircleProgressStyle.
	/// </summary>
	internal class ELCircleProgressStyleConverter : ExpandableObjectConverter {

		/// <summary>
		/// Overrides CanConvertTo
		/// </summary>
		public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) {
			// If were converting to Instance Descriptor, return true
			if(destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) {
				// Allows designer code generation to write this type as a constructor call.
				return true;
			}
			// Pass back to base
			return base.CanConvertTo(context, destType);
		}

		/// <summary>
		/// Overrides ConvertTo
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType) {
			// If were converting to Instance Descriptor
			if(destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) {
				// Get the constructor of the type
				ConstructorInfo ConstrutorInfo = typeof(ELCircleProgressStyle).GetConstructor(System.Type.EmptyTypes);
				// Return a new InstanceDescriptor object with the specified parameters.
				return new InstanceDescriptor(ConstrutorInfo, null, false);
			}
			// Convert to string
			else if (destType == typeof(string)) {
				// Shows an empty summary string in the property grid.
				return "";
			}
			// Pass everything else back to base
			return base.ConvertTo(context, culture, value, destType);
		}
	}
}
