using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.Products;
using QuaneniaSoftware.Products.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;
using AssemblyInfo = QuaneniaSoftware.Products.UIStudio.NavigationBar.AssemblyInfo;
using System;
using System.ComponentModel;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using System.Runtime.CompilerServices;
using System.Windows.Forms;
using System.Windows.Forms.Design;

namespace QuaneniaSoftware.UIStudio.NavigationBar {

	/// <summary>
	/// Represents a panel displayed within a navigation bar.
	/// </summary>
	[
	DefaultProperty("Text"),
	Designer(typeof(QuaneniaSoftware.UIStudio.NavigationBar.Design.NavigationBarPanelDesigner)),
	LicenseProvider(typeof(NavigationBarLicenseProvider)),
	ToolboxBitmap(typeof(NavigationBarPanel)),
	ToolboxItem(true),
	]
	public class NavigationBarPanel : UIControl, ISupportInitialize {

		private Image										image;
		private QuaneniaLicense									license;
		private INavigationBarRenderer								renderer;
		private NavigationBarRenderer								ownRenderer;
		private NavigationBarHeaderElement											headerContainer = new NavigationBarHeaderElement();
		private NavigationBarPanelStyle						style = NavigationBarPanelStyle.Normal;

		private static INavigationBarRenderer						defaultRenderer = NavigationBarRenderer.DefaultRenderer;

		/// <summary>
		/// Initializes a new instance of the NavigationBarPanel class.
		/// </summary>
		public NavigationBarPanel() : base() {

			this.SetStyle(ControlStyles.UserPaint, true);

			// Add pane container
			((ILogicalTreeNode)this).Children.Add(headerContainer);

			// Initialize renderer
			this.Renderer = defaultRenderer;

			// Validate the license
			QuaneniaLicenseProvider.EnsureLicenseProvider(this, typeof(NavigationBarLicenseProvider));
			license = LicenseManager.Validate(this.GetType(), Assembly.GetCallingAssembly()) as QuaneniaLicense;

		}

		private void OnRendererPropertyChanged(object sender, EventArgs e) {
			this.Invalidate(InvalidationLevels.Measure | InvalidationLevels.Arrange, InvalidationTypes.All);
		}

		// Implement the ISupportInitialize interface
		void ISupportInitialize.BeginInit() {}

		// Implement the ISupportInitialize interface
		void ISupportInitialize.EndInit() {
			if (!this.DesignMode) {
				this.RefreshRenderer();
			}
		}

		internal void RefreshRenderer() {
			if (this.renderer == defaultRenderer) this.ResetRenderer();
			this.Invalidate(InvalidationLevels.Measure | InvalidationLevels.Arrange, InvalidationTypes.All);
		}

		/// <summary>
		/// Called when the control is being arranged.
		/// </summary>
		protected override void ArrangeCore() {
			switch (this.style) {
				case NavigationBarPanelStyle.Normal:
				case NavigationBarPanelStyle.Header: {
					// Arrange the pane container
					headerContainer.Arrange(new Rectangle(new Point(this.ClientRectangle.Left + 1, this.ClientRectangle.Top + 1), headerContainer.DesiredSize));
					break;
				}
				default: {
					// Arrange the pane container
					headerContainer.Arrange(new Rectangle(new Point(this.ClientRectangle.Left, this.ClientRectangle.Top), headerContainer.DesiredSize));
					break;
				}
			}
		}

		/// <summary>
		/// Returns a collection of child elements assigned to this element.
		/// </summary>
		/// <returns>An IList containing references to the child elements.</returns>
		protected override System.Collections.IList CreateChildren() {
			return new UIElementCollection(this);
		}

		/// <summary>
		/// Gets the default size of the control.
		/// </summary>
		/// <value>The default <see cref="Size"/> of the control.</value>
		protected override Size DefaultSize {
			get {
				return new Size(300, 200);
			}
		}

		/// <summary>
		/// Gets the the rectangle that represents the virtual display area.
		/// </summary>
		/// <value>A Rectangle that represents the bounds of the virtual display area.</value>
		/// <remarks>The area representing docked children are subtracted from the ClientRectangle.</remarks>
		public override Rectangle DisplayRectangle {
			get {
				Rectangle r;
				switch (this.style) {
					case NavigationBarPanelStyle.Header: {
						r = new Rectangle(this.ClientRectangle.Left + 1, this.ClientRectangle.Top + headerContainer.Bounds.Height + 1, this.ClientRectangle.Width - 2, this.ClientRectangle.Height - headerContainer.Bounds.Height - 2);
						break;
					}
					case NavigationBarPanelStyle.SubHeader: {
						r = new Rectangle(this.ClientRectangle.Left, this.ClientRectangle.Top + headerContainer.Bounds.Height, this.ClientRectangle.Width, this.ClientRectangle.Height - headerContainer.Bounds.Height);
						break;
					}
					default: {
						r = this.ClientRectangle;
						r.Inflate(-1, -1);
						break;
					}
				}
				return r;
			}
		}

		/// <summary>
		/// Releases the resources used by the control.
		/// </summary>
		/// <param name="disposing">Whether the object is being disposed or finalized.</param>
		protected override void Dispose(bool disposing) {
			base.Dispose(disposing);
			if (disposing) {
				if (this.renderer != null) {
					this.renderer.PropertyChanged -= new EventHandler(this.OnRendererPropertyChanged);
					this.renderer = null;
				}
				if (this.ownRenderer != null) {
					this.ownRenderer.Dispose();
					this.ownRenderer = null;
				}
				if (this.license != null) {
					this.license.Dispose();
					this.license = null;
				}
			}
		}

		/// <summary>
		/// Gets or sets the image that is displayed on the header.
		/// </summary>
		/// <value>An Image that represents the image that is displayed on the header.</value>
		[
		DefaultValue(null),
		Category("Appearance"),
		Description("The image that is displayed on the header."),
		]
		public Image Image {
			get {
				return this.image;
			}
			set {
				if (this.image == value) return;
				this.image = value;
				this.Invalidate(InvalidationLevels.Measure | InvalidationLevels.Arrange, InvalidationTypes.All);
			}
		}

		/// <summary>
		/// Measures the control to determine the desired size for layout.
		/// </summary>
		/// <param name="g">The current Graphics object.</param>
		/// <param name="availableSize">The available size for the layout.</param>
		/// <returns>A <see cref="Size"/> representing the desired size of this element.</returns>
		/// <remarks>This method should be overridden by derived classes.</remarks>
		protected override Size MeasureCore(Graphics g, Size availableSize) {
			this.headerContainer.Measure(g, availableSize);
			return availableSize;
		}

		/// <summary>
		/// Renders the control.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		protected override void OnRender(PaintEventArgs e) {
			this.renderer.DrawNavigationBarPanelBackground(e, this.ClientRectangle, this);
		}

		/// <summary>
		/// Gets or sets the renderer used to render the control.
		/// </summary>
		/// <value>An <see cref="INavigationBarRenderer"/> representing the renderer used to render the control.</value>
		[
		Category("Appearance"),
		Description("The renderer used to render the control."),
		]
		public INavigationBarRenderer Renderer {
			get {
				return this.renderer;
			}
			set {
				if (value == null) throw new ArgumentNullException();
				if (this.renderer == value) return;
				if (this.renderer != null) this.renderer.PropertyChanged -= new EventHandler(this.OnRendererPropertyChanged);
				this.renderer = value;
				if (this.renderer != null) this.renderer.PropertyChanged += new EventHandler(this.OnRendererPropertyChanged);
				this.Invalidate(InvalidationLevels.Measure | InvalidationLevels.Arrange, InvalidationTypes.All);
			}
		}

		/// <summary>
		/// Resets the renderer to its default value.
		/// </summary>
		public virtual void ResetRenderer() {
			// The renderer made here listens to a system event, so the one it replaces is released
			if (this.ownRenderer != null) this.ownRenderer.Dispose();
			this.Renderer = this.ownRenderer = NavigationBarRenderer.DefaultRenderer;
		}

		/// <summary>
		/// Gets a value indicating whether to persist the renderer.
		/// </summary>
		/// <returns>true if the property should be persisted; otherwise, false.</returns>
		public virtual bool ShouldSerializeRenderer() {
			using (NavigationBarRenderer newDefaultRenderer = NavigationBarRenderer.DefaultRenderer)
				return ((this.Renderer == null) || (!this.Renderer.Equals(newDefaultRenderer)));
		}

		/// <summary>
		/// Displays the About form of the control.
		/// </summary>
		public void ShowAboutForm() {
			AssemblyInfo.Instance.ShowLicenseForm(this.license);
		}

		/// <summary>
		/// Gets or sets the style of the control.
		/// </summary>
		/// <value>A NavigationBarPanelStyle describing the rendering style of the control.</value>
		[
		DefaultValue(NavigationBarPanelStyle.Normal),
		Description("A NavigationBarPanelStyle describing the rendering style of the control."),
		Category("Appearance"),
		]
		public NavigationBarPanelStyle Style {
			get {
				return this.style;
			}
			set {
				if (this.style == value) return;
				this.style = value;
				headerContainer.Visibility = (this.style != NavigationBarPanelStyle.Normal ? Visibility.Visible : Visibility.Collapsed);
				this.Invalidate(InvalidationLevels.Measure | InvalidationLevels.Arrange, InvalidationTypes.All);
			}
		}

		/// <summary>
		/// Gets whether to use extended double-buffering to prevent flickering.
		/// </summary>
		/// <value>true to use extended double-buffering; otherwise, false.</value>
		/// <remarks>Normally, double-buffering only buffers the OnPaint method.  Extended double-buffering occurs at a higher-level and buffers an entire WM_PAINT operation.</remarks>
		protected override bool UseExtendedDoubleBuffering {
			get {
				return false;
			}
		}

	}
}
