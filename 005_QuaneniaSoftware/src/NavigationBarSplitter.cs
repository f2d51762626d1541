using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;
using System.ComponentModel.Design;
using System.Drawing;
using System.Windows.Forms;
using System.Windows.Forms.Design;

/// <summary>
/// Provides support for rendering an element in a navigation bar display area.
/// </summary>
internal class NavigationBarSplitter : UIElement {

	public NavigationBarSplitter() : base() {}

	/// <summary>
	/// Gets a value indicating whether the element should capture the mouse when pressed.
	/// </summary>
	/// <value>true if the element should capture the mouse when pressed; otherwise, false.</value>
	protected override bool CaptureMouseWhenPressed {
		get {
			return true;
		}
	}

	/// <summary>
	/// Gets the appropriate cursor for a location within the element.
	/// </summary>
	/// <param name="point">The point, in screen coordinates, at which to retrieve a cursor.</param>
	/// <returns>A value of type Cursor that represents the cursor for the corresponding point.</returns>
	public override Cursor GetCursor(Point point) {
		return Cursors.SizeNS;
	}

	/// <summary>
	/// Measures the element to determine the desired size for layout.
	/// </summary>
	/// <param name="g">The current Graphics object.</param>
	/// <param name="availableSize">The available size for the layout.</param>
	/// <returns>A <see cref="Size"/> representing the desired size of this element.</returns>
	/// <remarks>This method should be overridden by derived classes.</remarks>
	protected override Size MeasureCore(Graphics g, Size availableSize) {
		return new Size(availableSize.Width, this.GetNavigationBar().RendererResolved.NavigationBarSplitterHeight);
	}

	public NavigationBar GetNavigationBar() {
		return ((ILogicalTreeNode)this).Parent as NavigationBar;
	}
	
	/// <summary>
	/// Called when the mouse is moved over the element.
	/// </summary>
	/// <param name="e">A MouseEventArgs that contains the event data.</param>
	protected override void OnMouseMove(MouseEventArgs e) {
		if (this.IsMouseCaptured) {

			// Resolve the button height
			int navigationPaneButtonHeight = this.GetNavigationBar().RendererResolved.NavigationPaneButtonHeight;

			if (this.Bounds.Top - e.Y > navigationPaneButtonHeight) {
				// Dragging up
				if (this.GetNavigationBar().CanShowMoreBarButtons) this.GetNavigationBar().MaximumBarButtonCount += 1;
			}
			else if (e.Y - this.Bounds.Top > navigationPaneButtonHeight) {
				// Dragging down
				if (this.GetNavigationBar().CanShowFewerBarButtons) this.GetNavigationBar().MaximumBarButtonCount -= 1;
			}
		}

		base.OnMouseMove(e);
	}

	/// <summary>
	/// Renders the element.
	/// </summary>
	/// <param name="e">A PaintEventArgs that contains the event data.</param>
	protected override void OnRender(PaintEventArgs e) {
		this.GetNavigationBar().RendererResolved.DrawNavigationBarSplitter(e, this.Bounds, this.GetNavigationBar());
	}
}
