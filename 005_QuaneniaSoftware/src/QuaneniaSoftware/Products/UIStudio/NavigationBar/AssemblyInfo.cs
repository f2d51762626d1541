namespace QuaneniaSoftware.Products.UIStudio.NavigationBar {
	using System;
	using System.Drawing;
	using System.IO;
	using System.Resources;
	using System.Windows.Forms;

	using QuaneniaSoftware.Products;

	/// <summary>
	/// Provides specific information about the compiled assembly.
	/// </summary>
	public sealed class AssemblyInfo : Products.AssemblyInfo {

		/// <summary>
		/// An array of valid components in this assembly.
		/// </summary>
		public override Type[] Components {
			get {
				Type[] result = {
					typeof(QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar),
					typeof(QuaneniaSoftware.UIStudio.NavigationBar.NavigationBarPanel)
				};
				return result;
			}
		}

		/// <summary>
		/// Returns a new instance of the <see cref="AssemblyInfo"/> class.
		/// </summary>
		public static AssemblyInfo Instance {
			get {
				return new AssemblyInfo();
			}
		}

		/// <summary>
		/// Gets the logo to display in the license form.
		/// </summary>
		public override Image LicenseFormProductLogo {
			get { return this.Resources.GetImage(ImageResource.LicenseFormProductLogo); }
		}

		/// <summary>
		/// The type of license provided with this component.
		/// </summary>
		public override AssemblyLicenseType LicenseType {
			get { return AssemblyLicenseType.Shared; }
		}

		/// <summary>
		/// Returns the product code as a string.
		/// </summary>
		public override string ProductCode {
			get { return global::StringShifter.ShiftCharacters("ᒾᒲᒼ"); }
		}

		/// <summary>
		/// An array of file names for each assembly that is required for redistribution along with this component.
		/// </summary>
		public override string[] RedistributableFiles {
			get {
				string[] result = {
					global::StringShifter.ShiftCharacters("ᒪᓌᓝᓒᓙᓛᓘᒼᓘᓏᓝᓠᓊᓛᓎᒗᒾᒲᒼᓝᓞᓍᓒᓘᒗᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒗᓍᓕᓕ"),
					global::StringShifter.ShiftCharacters("ᒪᓌᓝᓒᓙᓛᓘᒼᓘᓏᓝᓠᓊᓛᓎᒗᓀᓒᓗᒾᒲᒬᓘᓛᓎᒗᓍᓕᓕ"),
					global::StringShifter.ShiftCharacters("ᒪᓌᓝᓒᓙᓛᓘᒼᓘᓏᓝᓠᓊᓛᓎᒗᒼᓑᓊᓛᓎᓍᒗᓍᓕᓕ")
				};
				return result;
			}
		}

		/// <summary>
		/// Gets the <see cref="Resources"/> accessor for the assembly.
		/// </summary>
		public Resources Resources {
			get { return new Resources(); }
		}

		//
		// Ctor
		//

		/// <summary>
		/// Initialializes a new instance of the class.
		/// </summary>
		private AssemblyInfo() {
		}
	}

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
}
