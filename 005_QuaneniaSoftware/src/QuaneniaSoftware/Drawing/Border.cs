namespace QuaneniaSoftware.Drawing {
	using System;
	using System.Drawing;

	/// <summary>
	/// Specifies the sides of a rectangle.
	/// </summary>
	[Flags]
	public enum Sides {
		/// <summary>
		/// No side.
		/// </summary>
		None = 0,
		/// <summary>
		/// The left side.
		/// </summary>
		Left = 1,
		/// <summary>
		/// The top side.
		/// </summary>
		Top = 2,
		/// <summary>
		/// The right side.
		/// </summary>
		Right = 4,
		/// <summary>
		/// The bottom side.
		/// </summary>
		Bottom = 8,
		/// <summary>
		/// All four sides.
		/// </summary>
		All = Left | Top | Right | Bottom,
	}

	/// <summary>
	/// Draws a border inside the edges of an area.
	/// </summary>
	public abstract class Border {

		/// <summary>
		/// Occurs after a property is changed.
		/// </summary>
		public event EventHandler PropertyChanged;

		/// <summary>
		/// Draws the border on all sides of the specified bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The outer bounds of the border.</param>
		public void Draw(Graphics g, Rectangle bounds) {
			this.Draw(g, bounds, Sides.All);
		}

		/// <summary>
		/// Draws the border on the specified sides of the bounds.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to draw on.</param>
		/// <param name="bounds">The outer bounds of the border.</param>
		/// <param name="sides">The <see cref="Sides"/> to draw.</param>
		public abstract void Draw(Graphics g, Rectangle bounds, Sides sides);

		/// <summary>
		/// Gets the width of the border in pixels.
		/// </summary>
		/// <returns>The width of the border.</returns>
		public abstract int GetBorderWidth();

		/// <summary>
		/// Raises the <see cref="PropertyChanged"/> event.
		/// </summary>
		/// <param name="e">An <see cref="EventArgs"/> that contains the event data.</param>
		protected virtual void OnPropertyChanged(EventArgs e) {
			if (this.PropertyChanged != null)
				this.PropertyChanged(this, e);
		}
	}
}
