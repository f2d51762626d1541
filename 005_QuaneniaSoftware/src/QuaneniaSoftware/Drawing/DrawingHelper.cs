namespace QuaneniaSoftware.Drawing {
	using System;
	using System.Drawing;
	using System.Drawing.Imaging;

	/// <summary>
	/// Provides drawing methods shared by the renderers.
	/// </summary>
	public static class DrawingHelper {

		/// <summary>
		/// Draws an image scaled to the specified bounds with the specified opacity.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="image">The image to draw.</param>
		/// <param name="x">The left of the image.</param>
		/// <param name="y">The top of the image.</param>
		/// <param name="width">The width to draw the image at.</param>
		/// <param name="height">The height to draw the image at.</param>
		/// <param name="alpha">The opacity, from 0 (transparent) to 1 (opaque).</param>
		/// <param name="rotateFlipType">How the image is rotated and flipped.</param>
		public static void DrawImage(Graphics g, Image image, int x, int y, int width, int height, float alpha, RotateFlipType rotateFlipType) {
			ColorMatrix matrix = new ColorMatrix();
			matrix.Matrix33 = alpha;
			DrawImage(g, image, new Rectangle(x, y, width, height), matrix, rotateFlipType);
		}

		/// <summary>
		/// Draws the shadow of an image: its shape in black with the specified opacity.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="image">The image whose shadow is drawn.</param>
		/// <param name="x">The left of the shadow.</param>
		/// <param name="y">The top of the shadow.</param>
		/// <param name="alpha">The opacity of the shadow, from 0 (transparent) to 1 (opaque).</param>
		/// <param name="rotateFlipType">How the image is rotated and flipped.</param>
		public static void DrawImageShadow(Graphics g, Image image, int x, int y, float alpha, RotateFlipType rotateFlipType) {
			ColorMatrix matrix = new ColorMatrix();
			matrix.Matrix00 = matrix.Matrix11 = matrix.Matrix22 = 0;
			matrix.Matrix33 = alpha;
			DrawImage(g, image, new Rectangle(x, y, image.Width, image.Height), matrix, rotateFlipType);
		}

		/// <summary>
		/// Draws a string in the specified color.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="text">The text to draw.</param>
		/// <param name="font">The font of the text.</param>
		/// <param name="color">The color of the text.</param>
		/// <param name="bounds">The bounds of the text.</param>
		/// <param name="stringFormat">The <see cref="StringFormat"/> that lays out the text.</param>
		public static void DrawString(Graphics g, string text, Font font, Color color, Rectangle bounds, StringFormat stringFormat) {
			using (SolidBrush brush = new SolidBrush(color))
				g.DrawString(text, font, brush, bounds, stringFormat);
		}

		/// <summary>
		/// Creates a <see cref="StringFormat"/>; the caller disposes it.
		/// </summary>
		/// <param name="alignment">The horizontal alignment.</param>
		/// <param name="lineAlignment">The vertical alignment.</param>
		/// <param name="trimming">How text that does not fit is trimmed.</param>
		/// <param name="wordWrap">Whether the text wraps onto more lines.</param>
		/// <param name="showHotkeyPrefix">Whether an ampersand underlines the next character.</param>
		/// <returns>A new <see cref="StringFormat"/>.</returns>
		public static StringFormat GetStringFormat(StringAlignment alignment, StringAlignment lineAlignment, StringTrimming trimming, bool wordWrap, bool showHotkeyPrefix) {
			StringFormat stringFormat = new StringFormat();
			stringFormat.Alignment = alignment;
			stringFormat.LineAlignment = lineAlignment;
			stringFormat.Trimming = trimming;
			if (!wordWrap)
				stringFormat.FormatFlags |= StringFormatFlags.NoWrap;
			stringFormat.HotkeyPrefix = (showHotkeyPrefix ? System.Drawing.Text.HotkeyPrefix.Show : System.Drawing.Text.HotkeyPrefix.None);
			return stringFormat;
		}

		private static void DrawImage(Graphics g, Image image, Rectangle bounds, ColorMatrix matrix, RotateFlipType rotateFlipType) {
			Image source = image;
			if (rotateFlipType != RotateFlipType.RotateNoneFlipNone) {
				source = (Image)image.Clone();
				source.RotateFlip(rotateFlipType);
			}
			try {
				using (ImageAttributes attributes = new ImageAttributes()) {
					attributes.SetColorMatrix(matrix);
					g.DrawImage(source, bounds, 0, 0, source.Width, source.Height, GraphicsUnit.Pixel, attributes);
				}
			}
			finally {
				if (source != image)
					source.Dispose();
			}
		}
	}
}
