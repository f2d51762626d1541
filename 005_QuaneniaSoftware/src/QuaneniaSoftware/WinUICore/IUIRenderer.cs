using System;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// A renderer that tells its users when one of its properties changes.
	/// </summary>
	public interface IUIRenderer {
		event EventHandler PropertyChanged;
	}
}
