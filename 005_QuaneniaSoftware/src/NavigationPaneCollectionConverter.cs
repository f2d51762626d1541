/*
 * Turns a pane list into a short count summary, such as "(3 Panes)", whenever string output is
 * requested.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Collections;
using System.Globalization;

/// <summary>
/// Represents a TypeConverter that can be used with a navigation pane collection.
/// </summary>
internal class NavigationPaneCollectionConverter : TypeConverter {

	public override bool CanConvertTo(ITypeDescriptorContext context, Type destType) {
		if (destType == typeof(string))
			return true;
		return base.CanConvertTo(context, destType);
	}
	
	public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destType) {
		if (destType == typeof(string)) {
			// Assumes the value is an IList; a non-list value throws on this cast.
			System.Collections.IList list = (System.Collections.IList)value;
			if (list != null) {
				// Zero and one get their own wording, so 1 gives "(1 Pane)" and 4 gives "(4
				// Panes)".
				if (list.Count == 0)
					return "(No Panes)";
				else if (list.Count == 1)
					return "(1 Pane)";
				else
					return "(" + list.Count + " Panes)";
			}
		}
		// A null value or a non-string target type falls through to the base conversion.
		return base.ConvertTo(context, culture, value, destType);
	}

}
