using System;
using System.ComponentModel;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.Drawing;
using QuaneniaSoftware.WinUICore;
using QuaneniaSoftware.UIStudio.NavigationBar;

/// <summary>
/// Provides a type converter for instances of the <see cref="Office2003NavigationBarRenderer"/> class.
/// </summary>
internal class Office2003NavigationBarRendererConverter : TypeConverter {
	/// <summary>
	/// Returns whether this converter can convert an object to the specified type, using the specified context.
	/// </summary>
	/// <param name="context">An <see cref="ITypeDescriptorContext"/> that provides a format context.</param>
	/// <param name="destType">A <see cref="Type"/> that represents the type you want to convert to.</param>
	/// <returns>true if this converter can perform the conversion; otherwise, false.</returns>
	public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) {
		if (destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) return true;
		return base.CanConvertTo(context, destType);
	}
	
	/// <summary>
	/// Converts the given object to another type.
	/// </summary>
	/// <param name="context">An <see cref="ITypeDescriptorContext"/> that provides a format context.</param>
	/// <param name="culture">The <see cref="System.Globalization.CultureInfo"/> to use as the current culture.</param>
	/// <param name="value">The value to convert.</param>
	/// <param name="destType">A <see cref="Type"/> that represents the type you want to convert to.</param>
	/// <returns>An <see cref="Object"/> that represents destType.</returns>
	public override object ConvertTo(ITypeDescriptorContext context, System.Globalization.CultureInfo culture, object value, Type destType) {
		if ((destType == typeof(System.ComponentModel.Design.Serialization.InstanceDescriptor)) && (value is Office2003NavigationBarRenderer))
			return new System.ComponentModel.Design.Serialization.InstanceDescriptor(value.GetType().GetConstructor(new Type[] {typeof(WindowsColorSchemeType)}), new object[] { ((Office2003NavigationBarRenderer)value).BaseColorSchemeType }, false);
		else
			return base.ConvertTo(context, culture, value, destType);
	}
}
