namespace QuaneniaSoftware.WinUICore {
	using System;

	/// <summary>
	/// Marks a property as an index into the <see cref="System.Windows.Forms.ImageList"/> that the component's <see cref="IImageListProvider"/> supplies.
	/// </summary>
	[AttributeUsage(AttributeTargets.Property)]
	public sealed class ImageIndexAttribute : Attribute {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public ImageIndexAttribute() {
		}
	}
}
