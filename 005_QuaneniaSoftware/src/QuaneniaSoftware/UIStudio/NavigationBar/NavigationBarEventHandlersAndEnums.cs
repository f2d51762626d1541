using System.ComponentModel.Design;
using System.Drawing.Design;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.Drawing;
using QuaneniaSoftware.Properties;
using QuaneniaSoftware.WinUICore;
using QuaneniaSoftware.Products.UIStudio.NavigationBar;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	/// <summary>
	/// Represents the method that handles the <see cref="NavigationBar.ContextMenuRequested"/> event.
	/// </summary>
	/// <param name="sender">The source of the event.</param>
	/// <param name="e">A <see cref="NavigationBarContextMenuEventArgs"/> that provides data for the event.</param>
	public delegate void NavigationBarContextMenuEventHandler(object sender, NavigationBarContextMenuEventArgs e);
	
	/// <summary>
	/// Indicates the source of a <see cref="NavigationBar.ContextMenuRequested"/> event.
	/// </summary>
	public enum NavigationBarContextMenuSource {
		/// <summary>
		/// The event was initiated by a left click on the overflow menu button.
		/// </summary>
		OverflowMenuButtonLeftClick,
		/// <summary>
		/// The event was initiated by a right click on the overflow menu button.
		/// </summary>
		OverflowMenuButton,
		/// <summary>
		/// The event was initiated by a right click on the overflow menu area.
		/// </summary>
		OverflowArea,
		/// <summary>
		/// The event was initiated by a right click on a navigation bar header.
		/// </summary>
		NavigationBarHeader,
		/// <summary>
		/// The event was initiated by a right click on a navigation pane button.
		/// </summary>
		NavigationPaneButton,
	}

    /// <summary>
    /// Indicates the style of a navigation bar panel.
    /// </summary>
    public enum NavigationBarPanelStyle {
        /// <summary>
        /// The panel has a normal style.
        /// </summary>
        Normal,
        /// <summary>
        /// The panel has a header style.
        /// </summary>
        Header,
        /// <summary>
        /// The panel has a subheader style.
        /// </summary>
        SubHeader,
    }

	/// <summary>
	/// Indicates the location of a navigation pane button.
	/// </summary>
	public enum NavigationPaneButtonLocation {
		/// <summary>
		/// The button is in the bar.
		/// </summary>
		Bar,
		/// <summary>
		/// The button is in the overflow bar.
		/// </summary>
		Overflow,
		/// <summary>
		/// The button is in the overflow menu.
		/// </summary>
		Menu,
		/// <summary>
		/// The location of the button is not known.
		/// </summary>
		None,
	}

	/// <summary>
	/// Represents the method that handles the <see cref="NavigationBar.SelectionChanging"/> event.
	/// </summary>
	/// <param name="sender">The source of the event.</param>
	/// <param name="e">A <see cref="NavigationPaneCancelEventArgs"/> that provides data for the event.</param>
	public delegate void NavigationPaneCancelEventHandler(object sender, NavigationPaneCancelEventArgs e);
}
