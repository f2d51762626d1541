using System;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Specifies which passes an invalidation requests.
	/// </summary>
	[Flags]
	public enum InvalidationLevels {
		Measure		= 0x1,
		Arrange		= 0x2,
		Layout		= Measure | Arrange,
		Overlays	= 0x4,
		Default		= Layout | Overlays,
	}
}
