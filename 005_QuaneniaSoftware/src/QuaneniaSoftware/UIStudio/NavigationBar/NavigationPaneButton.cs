using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.WinUICore;
using DS = System.ComponentModel.DesignerSerializationVisibility;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	public class NavigationPaneButton : UIElement {
	
		private NavigationPane navigationPane = null;
		
		internal NavigationPaneButton(NavigationPane navigationPane) {
			this.navigationPane = navigationPane;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="UIElement"/> captures the mouse on mouse down events.
		/// </summary>
		/// <value>
		/// <c>true</c> if the <see cref="UIElement"/> captures the mouse on mouse down events; otherwise, <c>false</c>. The default is <c>false</c>.
		/// </value>
		protected override bool CaptureMouseWhenPressed {
			get {
				return true;
			}
		}

		/// <summary>
		/// Gets the mouse cursor to use for the specified location.
		/// </summary>
		/// <param name="point">The point to get the mouse cursor for.</param>
		/// <returns>Always returns <see cref="Cursors.Hand"/>.</returns>
		public override Cursor GetCursor(Point point) {
			return Cursors.Hand;
		}

		/// <summary>
		/// Gets the <see cref="UIElementDrawState"/> for the <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <returns>The <see cref="UIElementDrawState"/> for the <see cref="NavigationPaneButton"/>.</returns>
		public UIElementDrawState GetDrawState() {
			UIElementDrawState drawState = UIElementDrawState.Normal;
			
			// Selected state
			if (this.navigationPane.IsSelected)
				drawState |= UIElementDrawState.Selected;
		
			// Disabled state
			if (!this.navigationPane.Enabled) {
				drawState |= UIElementDrawState.Disabled;
				return drawState;
			}
			
			// Hot state
			if (this.IsMouseDirectlyOver)
				drawState |= UIElementDrawState.Hot;
		
			// Pressed state
			if (this.IsMouseCaptured)
				drawState |= UIElementDrawState.Pressed;
			
			return drawState;
		}

		/// <summary>
		/// Gets a value indicating whether the mouse events cause invalidation.
		/// </summary>
		/// <value>
		/// <c>true</c> if the mouse events cause invalidation; otherwise, <c>false</c>.
		/// </value>
		/// <remarks>This should be enabled only if drawing depends on mouse information.</remarks>
		protected override bool InvalidateOnMouseEvents {
			get {
				return true;
			}
		}

		/// <summary>
		/// Gets the <see cref="NavigationPane"/> the button belongs to.
		/// </summary>
		/// <value>The <see cref="NavigationPane"/> the button belongs to.</value>
		[
		DesignerSerializationVisibility(DS.Hidden),
		Browsable(false)
		]
		public NavigationPane NavigationPane {
			get {
				return this.navigationPane;
			}
		}

		/// <summary>
		/// Gets the <see cref="NavigationBar"/> the pane is a child within.
		/// </summary>
		/// <value>The <see cref="NavigationBar"/> the pane is a child within.</value>
		[
		Browsable(false),
		DesignerSerializationVisibility(DS.Hidden)
		]
		public QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar NavigationBar {
			get {
				return this.navigationPane.NavigationBar;
			}
		}

		/// <summary>
		/// Called after a mouse-up event occurs.
		/// </summary>
		/// <param name="e">The <see cref="MouseEventArgs"/> that contain the event data.</param>
		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp(e);
		
			// See if we are still within the control when it is released
			if ((this.Bounds.Contains(e.X, e.Y)) && (this.NavigationBar != null)) {
				switch (e.Button) {
					case MouseButtons.Left:
						if (this.navigationPane.Enabled)
							this.NavigationBar.SetSelectedPane(this.navigationPane, false, true);
						break;
					case MouseButtons.Right:
						this.NavigationBar.ShowContextMenu(new NavigationBarContextMenuEventArgs(this.navigationPane, this.navigationPane.RectangleToScreen(new Rectangle(e.X, e.Y, 0, 0)), NavigationBarContextMenuSource.NavigationPaneButton));
						break;
				}
				
			}
		}

		/// <summary>
		/// Renders the <see cref="UIElement"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains information about the <see cref="UIElement"/> to paint.</param>
		protected override void OnRender(PaintEventArgs e) {
			if (this.NavigationBar != null)
				this.NavigationBar.RendererResolved.DrawNavigationPaneButton(e, this.Bounds, this);
		}
	}
}
