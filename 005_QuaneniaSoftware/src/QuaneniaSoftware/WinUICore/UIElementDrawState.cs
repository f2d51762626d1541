using System;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Specifies the state in which an element is drawn.
	/// </summary>
	[Flags]
	public enum UIElementDrawState {
		Normal		= 0x0,
		Selected	= 0x1,
		Disabled	= 0x2,
		Hot			= 0x4,
		Pressed		= 0x8,
		Active		= 0x10,
	}
}
