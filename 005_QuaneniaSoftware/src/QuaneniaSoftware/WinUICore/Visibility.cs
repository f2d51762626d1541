namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Specifies the display state of an element.
	/// </summary>
	public enum Visibility {
		/// <summary>The element is displayed.</summary>
		Visible,
		/// <summary>The element is not displayed, but takes its space in the layout.</summary>
		Hidden,
		/// <summary>The element is not displayed and takes no space in the layout.</summary>
		Collapsed,
	}
}
