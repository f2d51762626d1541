namespace QuaneniaSoftware.WinUICore {
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	using QuaneniaSoftware.Drawing;

	/// <summary>
	/// A menu item that draws itself with an image and a check mark in the colors of its <see cref="OwnerDrawContextMenu"/>.
	/// </summary>
	public class OwnerDrawMenuItem : MenuItem {
		private const int ImageMarginWidth = 24;
		private const int ImageBoxSize = 20;
		private int imageIndex = -1;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="text">The text of the item; "-" makes a separator.</param>
		public OwnerDrawMenuItem(string text) : base(text) {
			this.OwnerDraw = true;
		}

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="text">The text of the item.</param>
		/// <param name="onClick">The handler of the <see cref="MenuItem.Click"/> event.</param>
		public OwnerDrawMenuItem(string text, EventHandler onClick) : base(text, onClick) {
			this.OwnerDraw = true;
		}

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="text">The text of the item.</param>
		/// <param name="imageIndex">The index of the image in the menu's <see cref="OwnerDrawContextMenu.ImageList"/>.</param>
		/// <param name="onClick">The handler of the <see cref="MenuItem.Click"/> event.</param>
		/// <param name="shortcut">The shortcut key of the item.</param>
		/// <param name="items">The sub-items of the item, or <c>null</c>.</param>
		public OwnerDrawMenuItem(string text, int imageIndex, EventHandler onClick, Shortcut shortcut, MenuItem[] items) : base(text, onClick, shortcut) {
			this.OwnerDraw = true;
			this.imageIndex = imageIndex;
			if (items != null)
				this.MenuItems.AddRange(items);
		}

		/// <summary>
		/// Gets or sets the index of the image in the menu's <see cref="OwnerDrawContextMenu.ImageList"/>; -1 for none.
		/// </summary>
		public int ImageIndex {
			get { return this.imageIndex; }
			set { this.imageIndex = value; }
		}

		private bool IsSeparator {
			get { return this.Text == "-"; }
		}

		/// <summary>
		/// Measures the item.
		/// </summary>
		/// <param name="e">A <see cref="MeasureItemEventArgs"/> that receives the size.</param>
		protected override void OnMeasureItem(MeasureItemEventArgs e) {
			if (this.IsSeparator) {
				e.ItemHeight = 3;
				e.ItemWidth = ImageMarginWidth;
			}
			else {
				Font font = SystemInformation.MenuFont;
				Size textSize = Size.Ceiling(e.Graphics.MeasureString(this.Text, font));
				e.ItemHeight = Math.Max(ImageBoxSize + 2, font.Height + 6);
				e.ItemWidth = ImageMarginWidth + 8 + textSize.Width + 16;
			}
			base.OnMeasureItem(e);
		}

		/// <summary>
		/// Draws the item: the image margin, the highlight, the check mark or image and the text.
		/// </summary>
		/// <param name="e">A <see cref="DrawItemEventArgs"/> that contains the event data.</param>
		protected override void OnDrawItem(DrawItemEventArgs e) {
			OwnerDrawContextMenu menu = this.GetContextMenu() as OwnerDrawContextMenu;
			WindowsColorScheme colorScheme = (menu != null ? menu.ColorScheme : WindowsColorScheme.WindowsDefault);
			ImageList imageList = (menu != null ? menu.ImageList : null);
			Graphics g = e.Graphics;
			Rectangle bounds = e.Bounds;
			Border border = new SimpleBorder(SimpleBorderStyle.Solid1Px, colorScheme.MenuBorder);

			// Background and image margin
			g.FillRectangle(SystemBrushes.Menu, bounds);
			new TwoColorLinearGradient(colorScheme.FormBackGradientBegin, colorScheme.FormBackGradientEnd, 0.0F, TwoColorLinearGradientStyle.Normal).Draw(g, new Rectangle(bounds.Left, bounds.Top, ImageMarginWidth, bounds.Height));
			if (this.IsSeparator) {
				border.Draw(g, new Rectangle(bounds.Left + ImageMarginWidth + 4, bounds.Top + bounds.Height / 2, bounds.Width - ImageMarginWidth - 4, 1), Sides.Top);
				return;
			}

			// Highlight
			if (this.Enabled && ((e.State & DrawItemState.Selected) != 0)) {
				Rectangle highlight = new Rectangle(bounds.Left + 1, bounds.Top, bounds.Width - 2, bounds.Height);
				new TwoColorLinearGradient(colorScheme.NavigationPaneButtonHotBackGradientBegin, colorScheme.NavigationPaneButtonHotBackGradientEnd, 90.0F, TwoColorLinearGradientStyle.Normal).Draw(g, highlight);
				border.Draw(g, highlight);
			}

			// Check mark box, image
			Rectangle imageBox = new Rectangle(bounds.Left + 2, bounds.Top + (bounds.Height - ImageBoxSize) / 2, ImageBoxSize, ImageBoxSize);
			Image image = ((imageList != null) && (this.imageIndex >= 0) && (this.imageIndex < imageList.Images.Count) ? imageList.Images[this.imageIndex] : null);
			if (this.Checked) {
				new SolidColorBackgroundFill(colorScheme.NavigationPaneButtonPressedBackGradientBegin).Draw(g, imageBox);
				border.Draw(g, imageBox);
				if (image == null)
					ControlPaint.DrawMenuGlyph(g, Rectangle.Inflate(imageBox, -4, -4), MenuGlyph.Checkmark, colorScheme.BarButtonText, Color.Transparent);
			}
			if (image != null) {
				int left = imageBox.Left + (ImageBoxSize - image.Width) / 2;
				int top = imageBox.Top + (ImageBoxSize - image.Height) / 2;
				if (this.Enabled)
					g.DrawImage(image, left, top, image.Width, image.Height);
				else
					ControlPaint.DrawImageDisabled(g, image, left, top, Color.Transparent);
			}

			// Text
			Rectangle textBounds = new Rectangle(bounds.Left + ImageMarginWidth + 6, bounds.Top, bounds.Width - ImageMarginWidth - 22, bounds.Height);
			using (StringFormat stringFormat = DrawingHelper.GetStringFormat(StringAlignment.Near, StringAlignment.Center, StringTrimming.EllipsisCharacter, false, true))
				DrawingHelper.DrawString(g, this.Text, SystemInformation.MenuFont, (this.Enabled ? colorScheme.BarButtonText : colorScheme.BarButtonTextDisabled), textBounds, stringFormat);
			base.OnDrawItem(e);
		}
	}
}
