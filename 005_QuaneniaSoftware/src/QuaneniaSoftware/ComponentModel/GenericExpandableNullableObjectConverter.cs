namespace QuaneniaSoftware.ComponentModel {
	using System;
	using System.ComponentModel;
	using System.Globalization;

	/// <summary>
	/// Converts an object that may be <c>null</c> and whose properties can be expanded in a property grid.
	/// </summary>
	public class GenericExpandableNullableObjectConverter : ExpandableObjectConverter {

		/// <summary>
		/// Converts the value to the specified type; <c>null</c> becomes "(None)" and another value its type name.
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType) {
			if (destinationType == typeof(string))
				return (value == null ? "(None)" : value.GetType().Name);
			return base.ConvertTo(context, culture, value, destinationType);
		}
	}
}
