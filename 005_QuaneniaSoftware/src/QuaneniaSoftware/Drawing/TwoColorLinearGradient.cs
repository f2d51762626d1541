namespace QuaneniaSoftware.Drawing {
	using System;
	using System.Drawing;
	using System.Drawing.Drawing2D;

	/// <summary>
	/// Specifies how a <see cref="TwoColorLinearGradient"/> blends its colors.
	/// </summary>
	public enum TwoColorLinearGradientStyle {
		/// <summary>
		/// The colors blend evenly from the begin color to the end color.
		/// </summary>
		Normal,
	}

	/// <summary>
	/// Fills an area with a linear gradient of two colors.
	/// </summary>
	public class TwoColorLinearGradient : BackgroundFill {
		private Color beginColor;
		private Color endColor;
		private float angle;
		private TwoColorLinearGradientStyle style;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="beginColor">The color at the start of the gradient.</param>
		/// <param name="endColor">The color at the end of the gradient.</param>
		/// <param name="angle">The angle of the gradient in degrees, clockwise from the x-axis.</param>
		/// <param name="style">The <see cref="TwoColorLinearGradientStyle"/> of the gradient.</param>
		public TwoColorLinearGradient(Color beginColor, Color endColor, float angle, TwoColorLinearGradientStyle style) {
			this.beginColor = beginColor;
			this.endColor = endColor;
			this.angle = angle;
			this.style = style;
		}

		/// <summary>
		/// Gets or sets the color at the start of the gradient.
		/// </summary>
		public Color BeginColor {
			get { return this.beginColor; }
			set {
				if (this.beginColor == value) return;
				this.beginColor = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets or sets the color at the end of the gradient.
		/// </summary>
		public Color EndColor {
			get { return this.endColor; }
			set {
				if (this.endColor == value) return;
				this.endColor = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets or sets the angle of the gradient in degrees.
		/// </summary>
		public float Angle {
			get { return this.angle; }
			set {
				if (this.angle == value) return;
				this.angle = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Gets or sets the <see cref="TwoColorLinearGradientStyle"/> of the gradient.
		/// </summary>
		public TwoColorLinearGradientStyle Style {
			get { return this.style; }
			set {
				if (this.style == value) return;
				this.style = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Fills the specified bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The bounds to fill.</param>
		public override void Draw(Graphics g, Rectangle bounds) {
			if ((bounds.Width <= 0) || (bounds.Height <= 0))
				return;
			using (LinearGradientBrush brush = new LinearGradientBrush(bounds, this.beginColor, this.endColor, this.angle))
				g.FillRectangle(brush, bounds);
		}

		/// <summary>
		/// Determines whether the specified object is a gradient with the same values.
		/// </summary>
		public override bool Equals(object obj) {
			TwoColorLinearGradient fill = obj as TwoColorLinearGradient;
			return (fill != null) && (fill.GetType() == this.GetType()) && (fill.beginColor == this.beginColor) && (fill.endColor == this.endColor)
				&& (fill.angle == this.angle) && (fill.style == this.style);
		}

		/// <summary>
		/// Returns a hash code for the gradient.
		/// </summary>
		public override int GetHashCode() {
			return this.beginColor.GetHashCode() ^ (this.endColor.GetHashCode() << 1) ^ this.angle.GetHashCode();
		}
	}
}
