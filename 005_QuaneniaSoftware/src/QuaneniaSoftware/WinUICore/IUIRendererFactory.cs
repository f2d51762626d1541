namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Creates the global renderer of a renderer interface.
	/// </summary>
	public interface IUIRendererFactory {
		IUIRenderer CreateRenderer();
	}
}
