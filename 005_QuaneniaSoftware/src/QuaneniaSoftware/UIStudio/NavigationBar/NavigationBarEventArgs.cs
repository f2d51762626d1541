using System.ComponentModel;
using System.Drawing;
using QuaneniaSoftware.WinUICore;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	/// <summary>
	/// Provides data for cancelable pane events.
	/// </summary>
	public class NavigationPaneCancelEventArgs : CancelEventArgs {

		private NavigationPane navigationPane;

		/// <summary>
		/// Creates a new NavigationPaneCancelEventArgs instance.
		/// </summary>
		/// <param name="navigationPane">The pane that the event is associated with.</param>
		public NavigationPaneCancelEventArgs(NavigationPane navigationPane) {
			this.navigationPane = navigationPane;
		}
		
		/// <summary>
		/// Gets the pane that the event is associated with.
		/// </summary>
		public NavigationPane NavigationPane {
			get {
				return this.navigationPane;
			}
		}
	
	}


	/// <summary>
	/// Provides data for context menu requests raised by a navigation bar.
	/// </summary>
	public class NavigationBarContextMenuEventArgs : NavigationPaneCancelEventArgs {
		
		private Rectangle bounds;
		private NavigationBarContextMenuSource source;

		/// <summary>
		/// Creates a new NavigationBarContextMenuEventArgs instance.
		/// </summary>
		/// <param name="navigationPane">The pane that the event is associated with.</param>
		/// <param name="bounds">The screen bounds of the action that caused the event.</param>
		/// <param name="source">The element that is the source of the event.</param>
		public NavigationBarContextMenuEventArgs(NavigationPane navigationPane, Rectangle bounds, NavigationBarContextMenuSource source) : base(navigationPane) {
			this.bounds = bounds;
			this.source = source;
		}
		
		/// <summary>
		/// Gets the screen bounds of the action that caused the event.
		/// </summary>
		public Rectangle Bounds {
			get {
				return this.bounds;
			}
		}

		/// <summary>
		/// Gets the element that is the source of the event.
		/// </summary>
		public NavigationBarContextMenuSource Source {
			get {
				return this.source;
			}
		}
	
	}

}
