using System.Windows.Forms;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// The collection of the controls placed on a navigation pane.
	/// </summary>
	internal class NavigationPaneControlCollection : Control.ControlCollection {

		public NavigationPaneControlCollection(Control owner) : base(owner) {
		}
	}
}
