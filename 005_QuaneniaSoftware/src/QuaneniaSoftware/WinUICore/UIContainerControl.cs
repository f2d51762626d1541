namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Represents a <see cref="UIControl"/> that holds other controls.
	/// </summary>
	public class UIContainerControl : UIControl {
	}
}
