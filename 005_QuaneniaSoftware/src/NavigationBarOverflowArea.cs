using System;
using System.Collections;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;

internal class NavigationBarOverflowArea : UIElement {
	
	private NavigationBarOverflowMenuButton menuButton = new NavigationBarOverflowMenuButton();
	
	/// <summary>
	/// Creates a new NavigationBarOverflowArea instance.
	/// </summary>
	public NavigationBarOverflowArea() {			
		// Add the button
		((ILogicalTreeNode)this).Children.Add(this.menuButton);
	}
	
	/// <summary>
	/// Arranges the element and, if it is a layout panel, its children.
	/// </summary>
	protected override void ArrangeCore() {
		int pos = this.Bounds.Right;
		
		// Get the children
		IList children = ((ILogicalTreeNode)this).Children;

		// Operate from right to left
		for (int i = children.Count - 1; i >= 0; i--) {
			IUIElement child = (IUIElement)children[i];
			
			// Set its bounds.  Widths are accounted for in the MeasureCore method
			if (child.Visibility != Visibility.Hidden) {
				pos -= child.DesiredSize.Width;
			}
			child.Arrange(new Rectangle(pos, this.Bounds.Top, child.DesiredSize.Width, this.Bounds.Height));
		}
	}
	
	/// <summary>
	/// Creates a collection that is used to store the logical children.
	/// </summary>
	/// <returns>A collection that is used to store the child elements of this piece of UI.</returns>
	protected override System.Collections.IList CreateChildren() {
		return new UIElementCollection(this);
	}
	
	/// <summary>
	/// Measure the element.
	/// </summary>
	/// <param name="g">The graphics context.</param>
	/// <param name="availableSize">The available size.</param>
	/// <returns>The desired size.</returns>
	protected override Size MeasureCore(Graphics g, Size availableSize) {
		//
		// Measure the area
		//
		Size desiredSize = new Size(availableSize.Width, this.GetNavigationBar().RendererResolved.NavigationPaneButtonHeight);
		
		//
		// Measure the children
		//
		foreach (IUIElement child in ((ILogicalTreeNode)this).Children) {
			if (child is NavigationBarOverflowMenuButton)
				child.Measure(g, new Size(this.GetNavigationBar().RendererResolved.NavigationBarOverflowMenuButtonWidth, desiredSize.Height));
			else
				child.Measure(g, new Size(this.GetNavigationBar().RendererResolved.NavigationPaneButtonOverflowWidth, desiredSize.Height));
		}

		return desiredSize;
	}
	
	/// <summary>
	/// Returns the owner.
	/// </summary>
	public NavigationBar GetNavigationBar() {
		return ((ILogicalTreeNode)this).Parent as NavigationBar;
	}

	/// <summary>
	/// Raises the <see cref="E:System.Windows.Forms.Control.MouseUp"/> event.
	/// </summary>
	/// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
	protected override void OnMouseUp(MouseEventArgs e) {
		base.OnMouseUp (e);
		
		// Raise event if right clicking
		if (this.Bounds.Contains(e.X, e.Y) && (this.GetNavigationBar() != null) && (e.Button == MouseButtons.Right))
			this.GetNavigationBar().ShowContextMenu(new NavigationBarContextMenuEventArgs(null, this.GetNavigationBar().RectangleToScreen(new Rectangle(e.X, e.Y, 0, 0)), NavigationBarContextMenuSource.OverflowArea));
	}
	
	/// <summary>
	/// Renders the element.
	/// </summary>
	/// <param name="e">A <see cref="T:System.Windows.Forms.PaintEventArgs"/> that contains the event data.</param>
	protected override void OnRender(PaintEventArgs e) {
		// Draw the area
		this.GetNavigationBar().RendererResolved.DrawNavigationBarOverflowArea(e, this.Bounds, this.GetNavigationBar());
	}
	
}
