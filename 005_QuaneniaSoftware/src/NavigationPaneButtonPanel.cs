using System.Collections;
using System.Drawing;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.WinUICore;
using D = System.Drawing.Design;

/// <summary>
/// Represents the element that stacks the buttons of the navigation panes.
/// </summary>
internal class NavigationPaneButtonPanel : UIElement {

	/// <summary>
	/// Creates a new instance of the <see cref="NavigationPaneButtonPanel"/> class.
	/// </summary>
	public NavigationPaneButtonPanel() : base() {
	}
	
	
	
		#region UIElement Positioning Methods/Properties

		/// <summary>
		/// Arranges the core content of the <see cref="UIElement"/>.
		/// </summary>
		protected override void ArrangeCore() {
			// Arrange each individual child
			int y = this.Bounds.Top;
			foreach (QuaneniaSoftware.UIStudio.NavigationBar.NavigationPaneButton lChild in ((ILogicalTreeNode)this).Children) {
				if (lChild.NavigationPane.Active) {
					lChild.Arrange(new Rectangle(this.Bounds.Left, y, this.Bounds.Width, lChild.DesiredSize.Height));
					y += lChild.DesiredSize.Height;
				}
			}
		}
		
		#endregion
		
		
		
		#region UIElement Rendering Methods/Properties
	
		/// <summary>
		/// Creates the object containg all the children of the <see cref="UIElement"/>.
		/// </summary>
		/// <returns>The object containing all the children of the <see cref="UIElement"/>.</returns>
		protected override IList CreateChildren() {
			return new UIElementCollection(this);
		}

		/// <summary>
		/// Measures the core content of the <see cref="UIElement"/>.
		/// </summary>
		/// <param name="g">The <see cref="Graphics"/> surface to measure using.</param>
		/// <param name="availableSize">The total available size.</param>
		/// <returns>The desired size.</returns>
		protected override Size MeasureCore(Graphics g, Size availableSize) {
			// Loop thru each child and find out how much space it needs
			foreach (QuaneniaSoftware.UIStudio.NavigationBar.NavigationPaneButton lElement in ((ILogicalTreeNode)this).Children) {
				lElement.Measure(g, new Size(availableSize.Width, GetNavigationBar().RendererResolved.NavigationPaneButtonHeight));
			}
			return availableSize;
		}
		
		#endregion
		
		
		
		#region Internal Properties/Methods

		public QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar GetNavigationBar() { 
			return ((ILogicalTreeNode)this).Parent as QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar;
		}
		
		#endregion
		
}
