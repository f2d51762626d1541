using System.Drawing;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Holds the point of a hit test, in client coordinates of the host control.
	/// </summary>
	public class PointHitTestParameters {

		private Point hitPoint;

		public PointHitTestParameters(Point point) {
			hitPoint = point;
		}

		public Point HitPoint {
			get { return hitPoint; }
		}
	}
}
