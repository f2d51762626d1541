using System.Drawing;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// A piece of UI that is measured, arranged, hit-tested and invalidated.
	/// </summary>
	public interface IUIElement {
		Visibility Visibility { get; set; }
		Size DesiredSize { get; }
		void Measure(Graphics g, Size availableSize);
		void Arrange(Rectangle finalRect);
		PointHitTestResult HitTest(PointHitTestParameters hitTestParameters);
		PointHitTestResult HitTestRecursive(PointHitTestParameters hitTestParameters);
		void Invalidate(InvalidationLevels levels, InvalidationTypes types);
	}
}
