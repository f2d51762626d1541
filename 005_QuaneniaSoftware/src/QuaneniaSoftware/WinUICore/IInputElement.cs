namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// The mouse state of an element.
	/// </summary>
	public interface IInputElement {
		bool IsMouseDirectlyOver { get; }
		bool IsMouseCaptured { get; }
	}
}
