namespace QuaneniaSoftware.WinUICore {
	using System.Windows.Forms;

	/// <summary>
	/// Supplies the <see cref="ImageList"/> that an image index refers to.
	/// </summary>
	public interface IImageListProvider {

		/// <summary>
		/// Gets the <see cref="ImageList"/> for the specified requestor.
		/// </summary>
		/// <param name="requestor">The object requesting the image list.</param>
		/// <param name="context">An object indicating exactly what the object is requesting.</param>
		/// <returns>An <see cref="ImageList"/>, or <c>null</c>.</returns>
		ImageList GetImageList(object requestor, object context);
	}
}
