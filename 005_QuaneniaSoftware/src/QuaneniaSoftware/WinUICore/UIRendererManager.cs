using System;
using System.Collections;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Holds the global renderer of each renderer interface while controls use it, and tells them when one of its properties changes.
	/// </summary>
	public static class UIRendererManager {

		private static Hashtable rendererData = new Hashtable();

		/// <summary>
		/// Gets the color scheme that global renderers are created with.
		/// </summary>
		public static WindowsColorScheme ColorScheme {
			get { return WindowsColorScheme.WindowsDefault; }
		}

		/// <summary>
		/// Releases one use of the global renderer of the interface; the last release disposes of it.
		/// </summary>
		public static void DecrementUsageCount(Type rendererType) {
			lock (rendererData) {
				RendererData data = (RendererData)rendererData[rendererType];
				if ((data == null) || (--data.usageCount > 0))
					return;
				rendererData.Remove(rendererType);
				data.Release();
			}
		}

		/// <summary>
		/// Returns the global renderer data of the interface, or null if no control uses it.
		/// </summary>
		public static RendererData GetRendererData(Type rendererType) {
			lock (rendererData)
				return (RendererData)rendererData[rendererType];
		}

		/// <summary>
		/// Adds one use of the global renderer of the interface; the first use registers the factory that creates it.
		/// </summary>
		public static void IncrementUsageCount(Type rendererType, IUIRendererFactory factory) {
			lock (rendererData) {
				RendererData data = (RendererData)rendererData[rendererType];
				if (data == null) {
					data = new RendererData(factory);
					rendererData[rendererType] = data;
				}
				data.usageCount++;
			}
		}

		/// <summary>
		/// The global renderer of an interface, created on first use.
		/// </summary>
		public class RendererData {

			private IUIRendererFactory	factory;
			private IUIRenderer			renderer	= null;
			internal int				usageCount	= 0;

			/// <summary>
			/// Occurs when a property of the renderer changes.
			/// </summary>
			public event EventHandler RendererPropertyChanged;

			internal RendererData(IUIRendererFactory factory) {
				this.factory = factory;
			}

			private void OnRenderer_PropertyChanged(object sender, EventArgs e) {
				if (RendererPropertyChanged != null)
					RendererPropertyChanged(this, e);
			}

			internal void Release() {
				if (renderer == null)
					return;
				renderer.PropertyChanged -= new EventHandler(OnRenderer_PropertyChanged);
				if (renderer is IDisposable)
					((IDisposable)renderer).Dispose();
				renderer = null;
			}

			/// <summary>
			/// Gets the renderer.
			/// </summary>
			public IUIRenderer Renderer {
				get {
					lock (this) {
						if (renderer == null) {
							renderer = factory.CreateRenderer();
							renderer.PropertyChanged += new EventHandler(OnRenderer_PropertyChanged);
						}
						return renderer;
					}
				}
			}
		}
	}
}
