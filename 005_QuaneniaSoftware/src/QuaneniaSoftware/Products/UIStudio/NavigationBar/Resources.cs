namespace QuaneniaSoftware.Products.UIStudio.NavigationBar {
	/// <summary>
	/// Specifies the icon resources of the navigation bar.
	/// </summary>
	public enum IconResource {
		/// <summary>
		/// The icon for showing more buttons.
		/// </summary>
		ShowMoreButtons,
		/// <summary>
		/// The icon for showing fewer buttons.
		/// </summary>
		ShowFewerButtons,
	}

	/// <summary>
	/// Specifies the image resources of the navigation bar.
	/// </summary>
	public enum ImageResource {
		/// <summary>
		/// The product logo shown on the license form.
		/// </summary>
		LicenseFormProductLogo,
	}
}
