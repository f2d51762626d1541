using System.Windows.Forms;

namespace QuaneniaSoftware.UIStudio.NavigationBar {

	/// <summary>
	/// The collection of the controls placed on a navigation pane.
	/// </summary>
	internal class NavigationPaneControlCollection : Control.ControlCollection {

		public NavigationPaneControlCollection(Control owner) : base(owner) {
		}
	}
}
