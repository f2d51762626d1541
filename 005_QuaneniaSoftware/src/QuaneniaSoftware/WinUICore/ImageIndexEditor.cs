namespace QuaneniaSoftware.WinUICore {
	using System.ComponentModel;
	using System.Drawing;
	using System.Drawing.Design;
	using System.Windows.Forms;

	/// <summary>
	/// Shows the image that an image index property refers to in a property grid.
	/// </summary>
	/// <remarks>The image comes from the <see cref="ImageList"/> that the edited component supplies as an <see cref="IImageListProvider"/>.</remarks>
	public class ImageIndexEditor : UITypeEditor {

		/// <summary>
		/// Gets whether a value can be painted: when the component supplies an image list.
		/// </summary>
		/// <param name="context">The context of the edited property.</param>
		/// <returns><c>true</c> if the component is an <see cref="IImageListProvider"/>; otherwise, <c>false</c>.</returns>
		public override bool GetPaintValueSupported(ITypeDescriptorContext context) {
			return (context != null) && (context.Instance is IImageListProvider);
		}

		/// <summary>
		/// Paints the image at the index given by the value.
		/// </summary>
		/// <param name="e">A <see cref="PaintValueEventArgs"/> that contains the value and the area to paint.</param>
		public override void PaintValue(PaintValueEventArgs e) {
			IImageListProvider provider = (e.Context != null ? e.Context.Instance as IImageListProvider : null);
			if ((provider == null) || !(e.Value is int))
				return;
			ImageList imageList = provider.GetImageList(e.Context.Instance, (e.Context.PropertyDescriptor != null ? e.Context.PropertyDescriptor.Name : null));
			int index = (int)e.Value;
			if ((imageList != null) && (index >= 0) && (index < imageList.Images.Count))
				e.Graphics.DrawImage(imageList.Images[index], e.Bounds);
		}
	}
}
