using System.Drawing;
using QuaneniaSoftware.Drawing;
using QuaneniaSoftware.WinUICore;
using QuaneniaSoftware.UIStudio.NavigationBar;
using Xunit;

public class ColorSchemeTests {

	[Fact]
	public void SchemeColorsFollowTheType() {
		WindowsColorScheme normal = WindowsColorScheme.GetColorScheme(WindowsColorSchemeType.WindowsNormal);
		WindowsColorScheme highContrast = WindowsColorScheme.GetColorScheme(WindowsColorSchemeType.WindowsHighContrast);
		Assert.Equal(WindowsColorSchemeType.WindowsHighContrast, highContrast.BaseColorSchemeType);
		Assert.NotEqual(normal.NavigationBarHeaderBackGradientBegin, normal.NavigationBarHeaderBackGradientEnd);
		Assert.Equal(SystemColors.ControlDark, highContrast.NavigationBarHeaderBackGradientEnd);

		// The renderer built for a type takes its fills from that scheme
		Office2003NavigationBarRenderer renderer = new Office2003NavigationBarRenderer(WindowsColorSchemeType.WindowsNormal);
		Assert.IsType<TwoColorLinearGradient>(renderer.NavigationBarHeaderBackgroundFill);
		Assert.False(renderer.ShouldSerializeNavigationBarHeaderBackgroundFill());
		Assert.False(renderer.ShouldSerializeNavigationBarBorder());
		renderer.BaseColorSchemeType = WindowsColorSchemeType.WindowsHighContrast;
		Assert.Equal(new SolidColorBackgroundFill(SystemColors.ControlDark), renderer.NavigationBarHeaderBackgroundFill);
		renderer.NavigationBarBorder = new SimpleBorder(SimpleBorderStyle.Solid1Px, Color.Red);
		Assert.True(renderer.ShouldSerializeNavigationBarBorder());
	}
}
