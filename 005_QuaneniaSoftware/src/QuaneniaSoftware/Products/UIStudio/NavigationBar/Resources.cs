namespace QuaneniaSoftware.Products.UIStudio.NavigationBar {
	using System.Drawing;
	using System.IO;

	/// <summary>
	/// Provides indexing support for embedded resources (such as images and icons).
	/// </summary>
	public sealed class Resources : QuaneniaSoftware.Products.Resources {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		internal Resources() {
		}

		/// <summary>
		/// Gets the icon retrieved for the specified resource.
		/// </summary>
		/// <param name="icon">The <see cref="IconResource"/> icon to get.</param>
		/// <returns>An icon for the specified resource.</returns>
		public Icon GetIcon(IconResource icon) {
			return(base.GetIcon(this.GetType().Assembly, this.GetType().Namespace + global::StringShifter.ShiftCharacters("ᒗᒲᓌᓘᓗᓜᒗ") + icon.ToString()));
		}

		/// <summary>
		/// Gets the image retrieved for the specified resource.
		/// </summary>
		/// <param name="image">The <see cref="ImageResource"/> image to get.</param>
		/// <returns>An image for the specified resource.</returns>
		public Image GetImage(ImageResource image) {
			string imageName = this.GetType().Namespace + global::StringShifter.ShiftCharacters("ᒗᒲᓖᓊᓐᓎᓜᒗ") + image.ToString() + global::StringShifter.ShiftCharacters("ᒗᓙᓗᓐ");
			Stream stream = this.GetType().Assembly.GetManifestResourceStream(imageName);
			return Image.FromStream(stream);
		}
	}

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
