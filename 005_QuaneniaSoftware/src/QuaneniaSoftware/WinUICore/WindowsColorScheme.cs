namespace QuaneniaSoftware.WinUICore {
	using System;
	using System.Drawing;
	using System.Windows.Forms;

	/// <summary>
	/// Specifies the Windows color scheme that a <see cref="WindowsColorScheme"/> is based on.
	/// </summary>
	public enum WindowsColorSchemeType {
		/// <summary>
		/// The normal scheme: gradients blended from the system colors.
		/// </summary>
		WindowsNormal,
		/// <summary>
		/// The high contrast scheme: the plain system colors, with no gradients.
		/// </summary>
		WindowsHighContrast,
	}

	/// <summary>
	/// Provides the colors of user interface elements, taken from the system colors as the <see cref="WindowsColorSchemeType"/> names them.
	/// </summary>
	/// <remarks>The colors are read when they are requested, so they follow changes of the system colors.</remarks>
	public class WindowsColorScheme {
		private WindowsColorSchemeType baseColorSchemeType;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		/// <param name="baseColorSchemeType">The <see cref="WindowsColorSchemeType"/> the colors are based on.</param>
		protected WindowsColorScheme(WindowsColorSchemeType baseColorSchemeType) {
			this.baseColorSchemeType = baseColorSchemeType;
		}

		/// <summary>
		/// Gets the color scheme for the specified type.
		/// </summary>
		/// <param name="colorSchemeType">The <see cref="WindowsColorSchemeType"/> to get the scheme for.</param>
		/// <returns>A <see cref="WindowsColorScheme"/>.</returns>
		public static WindowsColorScheme GetColorScheme(WindowsColorSchemeType colorSchemeType) {
			return new WindowsColorScheme(colorSchemeType);
		}

		/// <summary>
		/// Gets the color scheme that fits the current system settings.
		/// </summary>
		public static WindowsColorScheme WindowsDefault {
			get { return GetColorScheme(SystemInformation.HighContrast ? WindowsColorSchemeType.WindowsHighContrast : WindowsColorSchemeType.WindowsNormal); }
		}

		/// <summary>
		/// Gets the <see cref="WindowsColorSchemeType"/> the colors are based on.
		/// </summary>
		public WindowsColorSchemeType BaseColorSchemeType {
			get { return this.baseColorSchemeType; }
		}

		/// <summary>Gets the color of text on bar buttons.</summary>
		public Color BarButtonText { get { return SystemColors.ControlText; } }

		/// <summary>Gets the color of text on disabled bar buttons.</summary>
		public Color BarButtonTextDisabled { get { return SystemColors.GrayText; } }

		/// <summary>Gets the begin color of a form background.</summary>
		public Color FormBackGradientBegin { get { return this.Blend(SystemColors.Control, SystemColors.Window, 0.5f); } }

		/// <summary>Gets the end color of a form background.</summary>
		public Color FormBackGradientEnd { get { return SystemColors.Control; } }

		/// <summary>Gets the color of menu and control borders.</summary>
		public Color MenuBorder { get { return SystemColors.ControlDark; } }

		/// <summary>Gets the begin color of a navigation bar header.</summary>
		public Color NavigationBarHeaderBackGradientBegin { get { return SystemColors.ControlDark; } }

		/// <summary>Gets the end color of a navigation bar header.</summary>
		public Color NavigationBarHeaderBackGradientEnd { get { return this.Blend(SystemColors.ControlDark, SystemColors.ControlDarkDark, 0.3f); } }

		/// <summary>Gets the color of text in a navigation bar header.</summary>
		public Color NavigationBarHeaderText { get { return SystemColors.ControlLightLight; } }

		/// <summary>Gets the begin color of a navigation pane button.</summary>
		public Color NavigationPaneButtonBackGradientBegin { get { return this.Blend(SystemColors.Control, SystemColors.ControlLightLight, 0.6f); } }

		/// <summary>Gets the end color of a navigation pane button.</summary>
		public Color NavigationPaneButtonBackGradientEnd { get { return SystemColors.Control; } }

		/// <summary>Gets the begin color of a navigation pane button under the mouse.</summary>
		public Color NavigationPaneButtonHotBackGradientBegin { get { return this.Blend(SystemColors.Window, SystemColors.Highlight, 0.15f); } }

		/// <summary>Gets the end color of a navigation pane button under the mouse.</summary>
		public Color NavigationPaneButtonHotBackGradientEnd { get { return this.Blend(SystemColors.Window, SystemColors.Highlight, 0.3f); } }

		/// <summary>Gets the begin color of a pressed navigation pane button under the mouse.</summary>
		public Color NavigationPaneButtonHotPressedBackGradientBegin { get { return this.Blend(SystemColors.Highlight, SystemColors.Window, 0.5f); } }

		/// <summary>Gets the end color of a pressed navigation pane button under the mouse.</summary>
		public Color NavigationPaneButtonHotPressedBackGradientEnd { get { return this.Blend(SystemColors.Highlight, SystemColors.Window, 0.35f); } }

		/// <summary>Gets the begin color of a pressed navigation pane button.</summary>
		public Color NavigationPaneButtonPressedBackGradientBegin { get { return this.Blend(SystemColors.Highlight, SystemColors.Window, 0.65f); } }

		/// <summary>Gets the end color of a pressed navigation pane button.</summary>
		public Color NavigationPaneButtonPressedBackGradientEnd { get { return this.Blend(SystemColors.Highlight, SystemColors.Window, 0.5f); } }

		/// <summary>
		/// Blends two colors; the high contrast scheme keeps the first color unblended.
		/// </summary>
		/// <param name="color">The first color.</param>
		/// <param name="other">The color blended into the first one.</param>
		/// <param name="amount">The share of <paramref name="other"/>, from 0 to 1.</param>
		/// <returns>The blended color.</returns>
		private Color Blend(Color color, Color other, float amount) {
			if (this.baseColorSchemeType == WindowsColorSchemeType.WindowsHighContrast)
				return color;
			return Color.FromArgb(
				(int)(color.R + (other.R - color.R) * amount),
				(int)(color.G + (other.G - color.G) * amount),
				(int)(color.B + (other.B - color.B) * amount));
		}
	}
}
