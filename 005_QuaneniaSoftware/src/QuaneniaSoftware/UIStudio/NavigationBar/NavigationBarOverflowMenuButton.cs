using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.WinUICore;

namespace QuaneniaSoftware.UIStudio.NavigationBar {

	/// <summary>
	/// Represents the menu button at the end of a navigation bar's overflow area.
	/// </summary>
	public class NavigationBarOverflowMenuButton : QuaneniaSoftware.WinUICore.UIElement {
		
		/// <summary>
		/// Creates an instance of NavigationBarOverflowMenuButton.
		/// </summary>
		public NavigationBarOverflowMenuButton() {
		}

		/// <summary>
		/// Gets whether to capture the mouse when pressed over the element.
		/// </summary>
		/// <value><c>true</c> to capture the mouse when pressed over the element; otherwise, <c>false</c>.</value>
		protected override bool CaptureMouseWhenPressed {
			get { return true; }
		}
		
		/// <summary>
		/// Returns the mouse cursor to show at the specified point when the mouse is hovering over the UI element.
		/// </summary>
		/// <param name="point">The client location for which to get the cursor.</param>
		/// <returns>The mouse cursor to show at the specified point.</returns>
		public override System.Windows.Forms.Cursor GetCursor(Point point) {
			return Cursors.Hand;
		}
		
		/// <summary>
		/// Calculates the draw state of the element.
		/// </summary>
		/// <returns>The combination of relevant UIElementDrawState values.</returns>
		public QuaneniaSoftware.WinUICore.UIElementDrawState GetDrawState() {
			UIElementDrawState state = UIElementDrawState.Normal;
			
			if (this.IsMouseDirectlyOver)
				state |= UIElementDrawState.Hot;			
			
			if (this.IsMouseCaptured)
				state |= UIElementDrawState.Pressed;
			
			return state;
		}

		/// <summary>
		/// Gets whether the invalidate method is called when mouse events occur.
		/// </summary>
		/// <value><c>true</c> to call the invalidate method when mouse events occur; otherwise, <c>false</c>.</value>
		protected override bool InvalidateOnMouseEvents {
			get { return true;
			}
		}
		
		/// <summary>
		/// Returns the owner <see cref="NavigationBar"/>.
		/// </summary>
		/// <remarks>Used internally.</remarks>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden), Browsable(false)]
		public NavigationBar NavigationBar {
			get { return ((NavigationBarOverflowArea)((ILogicalTreeNode)this).Parent).GetNavigationBar(); }
		}
		
		/// <summary>
		/// Raises the <see cref="E:System.Windows.Forms.Control.MouseUp"/> event.
		/// </summary>
		/// <param name="e">A <see cref="T:System.Windows.Forms.MouseEventArgs"/> that contains the event data.</param>
		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp (e);
			
			// Raise event if left or right clicking
			if (this.Bounds.Contains(e.X, e.Y) && (this.NavigationBar != null)) {
				switch (e.Button) {
					case MouseButtons.Left:
						this.NavigationBar.ShowContextMenu(new NavigationBarContextMenuEventArgs(null, this.NavigationBar.RectangleToScreen(this.Bounds), NavigationBarContextMenuSource.OverflowMenuButtonLeftClick));
						return;
						
					case MouseButtons.Right:
						this.NavigationBar.ShowContextMenu(new NavigationBarContextMenuEventArgs(null, this.NavigationBar.RectangleToScreen(new Rectangle(e.X, e.Y, 0, 0)), NavigationBarContextMenuSource.OverflowMenuButton));
						return;
						
				}
			}
		}
		
		/// <summary>
		/// Renders the element.
		/// </summary>
		/// <param name="e">A <see cref="T:System.Windows.Forms.PaintEventArgs"/> that contains the event data.</param>
		protected override void OnRender(PaintEventArgs e) {
			//
			// Render the menu
			//
			this.NavigationBar.RendererResolved.DrawNavigationBarOverflowMenuButton(e, this.Bounds, this);
		}

	}

}
