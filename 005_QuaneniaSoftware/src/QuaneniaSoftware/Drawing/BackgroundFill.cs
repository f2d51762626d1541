namespace QuaneniaSoftware.Drawing {
	using System;
	using System.Drawing;

	/// <summary>
	/// Fills the background of an area.
	/// </summary>
	public abstract class BackgroundFill {

		/// <summary>
		/// Occurs after a property is changed.
		/// </summary>
		public event EventHandler PropertyChanged;

		/// <summary>
		/// Fills the specified bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The bounds to fill.</param>
		public abstract void Draw(Graphics g, Rectangle bounds);

		/// <summary>
		/// Raises the <see cref="PropertyChanged"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnPropertyChanged(EventArgs e) {
			if (this.PropertyChanged != null)
				this.PropertyChanged(this, e);
		}
	}

	/// <summary>
	/// Fills an area with one color.
	/// </summary>
	public class SolidColorBackgroundFill : BackgroundFill {
		private Color color;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="color">The fill color.</param>
		public SolidColorBackgroundFill(Color color) {
			this.color = color;
		}

		/// <summary>
		/// Gets or sets the fill color.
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
		/// Fills the specified bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The bounds to fill.</param>
		public override void Draw(Graphics g, Rectangle bounds) {
			using (SolidBrush brush = new SolidBrush(this.color))
				g.FillRectangle(brush, bounds);
		}

		/// <summary>
		/// Determines whether the specified object is a fill of the same color.
		/// </summary>
		public override bool Equals(object obj) {
			SolidColorBackgroundFill fill = obj as SolidColorBackgroundFill;
			return (fill != null) && (fill.GetType() == this.GetType()) && (fill.color == this.color);
		}

		/// <summary>
		/// Returns a hash code for the fill.
		/// </summary>
		public override int GetHashCode() {
			return this.color.GetHashCode();
		}
	}
}
