using System;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Specifies the reasons of an invalidation.
	/// </summary>
	[Flags]
	public enum InvalidationTypes {
		Property			= 0x1,
		Activation			= 0x2,
		GeneratedChildren	= 0x4,
		OnFontChanged		= 0x8,
		OnVisibleChanged	= 0x10,
		OnFullInvalidation	= 0x20,
		HitTestVisible		= 0x40,
		Render				= 0x80,
		All					= 0xFF,
	}
}
