namespace QuaneniaSoftware.Drawing {
	using System;
	using System.Drawing;

	/// <summary>
	/// Specifies the style of a <see cref="SimpleBorder"/>.
	/// </summary>
	public enum SimpleBorderStyle {
		/// <summary>
		/// A solid line one pixel wide.
		/// </summary>
		Solid1Px,
	}

	/// <summary>
	/// Draws a border of one color.
	/// </summary>
	public class SimpleBorder : Border {
		private SimpleBorderStyle style;
		private Color color;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="style">The <see cref="SimpleBorderStyle"/> of the border.</param>
		/// <param name="color">The color of the border.</param>
		public SimpleBorder(SimpleBorderStyle style, Color color) {
			this.style = style;
			this.color = color;
		}

		/// <summary>
		/// Gets or sets the color of the border.
		/// </summary>
		public Color Color {
			get { return this.color; }
			set {
				if (this.color == value) return;
				this.color = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="SimpleBorderStyle"/> of the border.
		/// </summary>
		public SimpleBorderStyle Style {
			get { return this.style; }
			set {
				if (this.style == value) return;
				this.style = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Draws the border on the specified sides of the bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The outer bounds of the border.</param>
		/// <param name="sides">The <see cref="Sides"/> to draw.</param>
		public override void Draw(Graphics g, Rectangle bounds, Sides sides) {
			if ((bounds.Width <= 0) || (bounds.Height <= 0))
				return;
			int right = bounds.Right - 1;
			int bottom = bounds.Bottom - 1;
			using (Pen pen = new Pen(this.color, 1)) {
				if ((sides & Sides.Left) != 0) g.DrawLine(pen, bounds.Left, bounds.Top, bounds.Left, bottom);
				if ((sides & Sides.Top) != 0) g.DrawLine(pen, bounds.Left, bounds.Top, right, bounds.Top);
				if ((sides & Sides.Right) != 0) g.DrawLine(pen, right, bounds.Top, right, bottom);
				if ((sides & Sides.Bottom) != 0) g.DrawLine(pen, bounds.Left, bottom, right, bottom);
			}
		}

		/// <summary>
		/// Gets the width of the border in pixels.
		/// </summary>
		/// <returns>The width of the border.</returns>
		public override int GetBorderWidth() {
			return 1;
		}

		/// <summary>
		/// Determines whether the specified object is a border with the same style and color.
		/// </summary>
		public override bool Equals(object obj) {
			SimpleBorder border = obj as SimpleBorder;
			return (border != null) && (border.GetType() == this.GetType()) && (border.style == this.style) && (border.color == this.color);
		}

		/// <summary>
		/// Returns a hash code for the border.
		/// </summary>
		public override int GetHashCode() {
			return this.color.GetHashCode() ^ (int)this.style;
		}
	}
}
