/*
 * Creates Office 2003 navigation bar renderers through the renderer factory interface, building a
 * new one from the UIRendererManager color scheme on each call.
 */
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;

internal class Office2003NavigationBarRendererFactory : IUIRendererFactory {
	IUIRenderer IUIRendererFactory.CreateRenderer() {
		return new Office2003NavigationBarRenderer(UIRendererManager.ColorScheme);
	}
}
