namespace QuaneniaSoftware.WinUICore {
	using System.Windows.Forms;

	/// <summary>
	/// A context menu whose <see cref="OwnerDrawMenuItem"/> items are drawn with images in the colors of a <see cref="WindowsColorScheme"/>.
	/// </summary>
	public class OwnerDrawContextMenu : ContextMenu {
		private WindowsColorScheme colorScheme;
		private ImageList imageList;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public OwnerDrawContextMenu() {
		}

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="imageList">The <see cref="ImageList"/> holding the images of the items.</param>
		public OwnerDrawContextMenu(ImageList imageList) {
			this.imageList = imageList;
		}

		/// <summary>
		/// Gets or sets the <see cref="WindowsColorScheme"/> the items are drawn in; the system's default scheme when none is set.
		/// </summary>
		public WindowsColorScheme ColorScheme {
			get { return (this.colorScheme != null ? this.colorScheme : WindowsColorScheme.WindowsDefault); }
			set { this.colorScheme = value; }
		}

		/// <summary>
		/// Gets or sets the <see cref="ImageList"/> holding the images of the items.
		/// </summary>
		public ImageList ImageList {
			get { return this.imageList; }
			set { this.imageList = value; }
		}
	}
}
