namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Holds the element found by a hit test (null if none).
	/// </summary>
	public class PointHitTestResult {

		private IUIElement element;

		public PointHitTestResult(IUIElement element) {
			this.element = element;
		}

		public IUIElement Element {
			get { return element; }
		}
	}
}
