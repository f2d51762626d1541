using System;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;

internal class NavigationBarHeaderElement : UIElement {

	/// <summary>
	/// Creates a new NavigationBarHeaderElement instance.
	/// </summary>
	public NavigationBarHeaderElement() {
		// Default to hidden to avoid clip region errors on Win9x
		this.Visibility = Visibility.Hidden;
	}
	
	/// <summary>
	/// Measure the element.
	/// </summary>
	/// <param name="g">The graphics context.</param>
	/// <param name="availableSize">The available size.</param>
	/// <returns>The desired size.</returns>
	protected override Size MeasureCore(Graphics g, Size availableSize) {			
		// Resolve the owner of the header
		if (this.GetNavigationBar() != null)
			return this.GetNavigationBar().RendererResolved.MeasureNavigationBarHeader(g, this.GetNavigationBar());
		
		if (this.GetNavigationBarPanel() != null)
			return this.GetNavigationBarPanel().Renderer.MeasureNavigationBarHeader(g, this.GetNavigationBarPanel());

		return new Size(0, 0);
	}
	
	/// <summary>
	/// Returns the owner navigation bar, if any.
	/// </summary>
	public NavigationBar GetNavigationBar() {
		return ((ILogicalTreeNode)this).Parent as NavigationBar;
	}
	
	/// <summary>
	/// Returns the owner panel, if any.
	/// </summary>
	public NavigationBarPanel GetNavigationBarPanel() {
		return ((ILogicalTreeNode)this).Parent as NavigationBarPanel;
	}

	/// <summary>
	/// Raises the <see cref="E:System.Windows.Forms.Control.MouseUp"/> event.
	/// </summary>
	/// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
	protected override void OnMouseUp(MouseEventArgs e) {
		base.OnMouseUp (e);
		
		// Raise event if right clicking
		if (this.Bounds.Contains(e.X, e.Y) && (this.GetNavigationBar() != null) && (e.Button == MouseButtons.Right))
			this.GetNavigationBar().ShowContextMenu(new NavigationBarContextMenuEventArgs(null, this.GetNavigationBar().RectangleToScreen(new Rectangle(e.X, e.Y, 0, 0)), NavigationBarContextMenuSource.NavigationBarHeader));
	}
	
	/// <summary>
	/// Renders the element.
	/// </summary>
	/// <param name="e">A <see cref="T:System.Windows.Forms.PaintEventArgs"/> that contains the event data.</param>
	protected override void OnRender(PaintEventArgs e) {
		
		// Draw the area
		if (this.GetNavigationBar() != null)
			this.GetNavigationBar().RendererResolved.DrawNavigationBarHeader(e, this.Bounds, this.GetNavigationBar());
		
		else if (this.GetNavigationBarPanel() != null)
			this.GetNavigationBarPanel().Renderer.DrawNavigationBarHeader(e, this.Bounds, this.GetNavigationBarPanel());

	}
	
}
