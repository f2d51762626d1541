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

			// Add the header
			Children.Add(headerContainer);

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
					// Arrange the header
					headerContainer.Arrange(new Rectangle(new Point(this.ClientRectangle.Left + 1, this.ClientRectangle.Top + 1), headerContainer.DesiredSize));
					break;
				}
				default: {
					// Arrange the header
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

	/// <summary>
	/// Provides rendering support for navigation controls.
	/// </summary>
	[
	ToolboxBitmap(typeof(NavigationBarRenderer)),
	TypeConverter(typeof(QuaneniaSoftware.ComponentModel.GenericExpandableNullableObjectConverter)),
	]
	public abstract class NavigationBarRenderer : DisposableObject, INavigationBarRenderer, IUIRenderer {

		private int									splitterHeight;
		private int									menuButtonWidth;
		private int									paneButtonHeight;
		private int									paneButtonOverflowWidth;

		private bool								resetAllPropertiesOnSystemColorChange;

		private event EventHandler					propertyChanged;

		/// <summary>
		/// Occurs after a property is changed.
		/// </summary>
		[
		Category("Action"),
		Description("Occurs after a property is changed."),
		]
		public event EventHandler PropertyChanged {
			[MethodImpl(MethodImplOptions.Synchronized)]
			add {propertyChanged += value;}
			[MethodImpl(MethodImplOptions.Synchronized)]
			remove {propertyChanged -= value;}
		}

		/// <summary>
		/// Initializes a new instance of the NavigationBarRenderer class.
		/// </summary>
		public NavigationBarRenderer() {
			Microsoft.Win32.SystemEvents.UserPreferenceChanged += new Microsoft.Win32.UserPreferenceChangedEventHandler(this.OnUserPreferenceChanged);
			this.ResetResetAllPropertiesOnSystemColorChange();
			this.ResetAll(true);
		}

		private void OnUserPreferenceChanged(object sender, Microsoft.Win32.UserPreferenceChangedEventArgs e) {
			if ((this.resetAllPropertiesOnSystemColorChange) && (e.Category == Microsoft.Win32.UserPreferenceCategory.Color)) {
				this.ResetAll(true);
			}
		}

		/// <summary>
		/// Gets the default renderer.
		/// </summary>
		/// <value>An <see cref="INavigationBarRenderer"/> representing the default renderer.</value>
		public static NavigationBarRenderer DefaultRenderer {
			get {
				return new Office2003NavigationBarRenderer();
			}
		}

		/// <summary>
		/// Releases the resources used by the object.
		/// </summary>
		/// <param name="disposing">Whether the object is being disposed or finalized.</param>
		protected override void Dispose(bool disposing) {
			base.Dispose(disposing);
			if (disposing) {
				// Remove event handlers
				Microsoft.Win32.SystemEvents.UserPreferenceChanged -= new Microsoft.Win32.UserPreferenceChangedEventHandler(this.OnUserPreferenceChanged);
			}
		}

		/// <summary>
		/// Draws the background of a navigation bar.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBar">A reference to a NavigationBar instance.</param>
		public abstract void DrawNavigationBarBackground(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);

		/// <summary>
		/// Draws the header region of an expanded navigation bar.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBar">A reference to a NavigationBar instance.</param>
		public abstract void DrawNavigationBarHeader(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);

		/// <summary>
		/// Draws the header region of a navigation bar panel.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBarPanel">A reference to a NavigationBarPanel instance.</param>
		public abstract void DrawNavigationBarHeader(PaintEventArgs e, Rectangle bounds, NavigationBarPanel navigationBarPanel);

		/// <summary>
		/// Draws the overflow area of a navigation bar.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBar">A reference to a NavigationBar instance.</param>
		public abstract void DrawNavigationBarOverflowArea(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);

		/// <summary>
		/// Draws the overflow menu button of a navigation bar.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="menuButton">A reference to a NavigationBarOverflowMenuButton instance.</param>
		public abstract void DrawNavigationBarOverflowMenuButton(PaintEventArgs e, Rectangle bounds, NavigationBarOverflowMenuButton menuButton);

		/// <summary>
		/// Draws the background of a navigation bar panel.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBarPanel">A reference to a NavigationBarPanel instance.</param>
		public abstract void DrawNavigationBarPanelBackground(PaintEventArgs e, Rectangle bounds, NavigationBarPanel navigationBarPanel);

		/// <summary>
		/// Draws the splitter of a navigation bar.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationBar">A reference to a NavigationBar instance.</param>
		public abstract void DrawNavigationBarSplitter(PaintEventArgs e, Rectangle bounds, NavigationBar navigationBar);

		/// <summary>
		/// Draws the background of a navigation pane.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="navigationPane">A reference to a NavigationPane instance.</param>
		public abstract void DrawNavigationPaneBackground(PaintEventArgs e, Rectangle bounds, NavigationPane navigationPane);

		/// <summary>
		/// Draws a navigation pane button.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		/// <param name="bounds">The bounds.</param>
		/// <param name="button">A reference to a NavigationPaneButton instance.</param>
		public abstract void DrawNavigationPaneButton(PaintEventArgs e, Rectangle bounds, NavigationPaneButton button);
		
		/// <summary>
		/// Measures the header of a navigation bar.
		/// </summary>
		/// <param name="g">The Graphics object that the renderer may use to measure the header of the navigation bar.</param>
		/// <param name="navigationBar">A reference to a NavigationBar instance.</param>
		/// <returns>A Size representing the portion of area of the header.</returns>
		public abstract Size MeasureNavigationBarHeader(Graphics g, NavigationBar navigationBar);

		/// <summary>
		/// Measures the header of a navigation bar panel.
		/// </summary>
		/// <param name="g">The Graphics object that the renderer may use to measure the header of the navigation bar panel.</param>
		/// <param name="navigationBarPanel">A reference to a NavigationBarPanel instance.</param>
		/// <returns>A Size representing the portion of area of the header.</returns>
		public abstract Size MeasureNavigationBarHeader(Graphics g, NavigationBarPanel navigationBarPanel);
		
		/// <summary>
		/// Gets a value indicating whether the specified object is equal to the current object.
		/// </summary>
		/// <param name="obj">The System.Object to compare with the current System.Object.</param>
		/// <returns>true if the specified System.Object is equal to the current System.Object; otherwise, false.</returns>
		public override bool Equals(object obj) {
			return false;
		}

		/// <summary>
		/// Serves as a hash function for a particular type.
		/// </summary>
		/// <returns>A hash code for the objects instance.</returns>
		public override int GetHashCode() {
			return base.GetHashCode();
		}

		/// <summary>
		/// Gets or sets the width of a NavigationBar overflow menu button.
		/// </summary>
		/// <value>An integer value representing the width of a NavigationBar overflow menu button.</value>
		[
		Category("Appearance"),
		Description("The width of a NavigationBar overflow menu button."),
		]
		public virtual int NavigationBarOverflowMenuButtonWidth {
			get {
				return this.menuButtonWidth;
			}
			set {
				if (this.menuButtonWidth == value) return;
				this.menuButtonWidth = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the NavigationBar overflow menu button width to its default value.
		/// </summary>
		public virtual void ResetNavigationBarOverflowMenuButtonWidth() {
			this.NavigationBarOverflowMenuButtonWidth = 18;
		}

		/// <summary>
		/// Gets whether to serialize the NavigationBar overflow menu button width.
		/// </summary>
		/// <returns>true if the NavigationBar overflow menu button width is not equal to its default value;  otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarOverflowMenuButtonWidth() {
			return (this.NavigationBarOverflowMenuButtonWidth != 18);
		}

		/// <summary>
		/// Gets or sets the height of a NavigationBar splitter.
		/// </summary>
		/// <value>An integer value representing the height of a NavigationBar splitter.</value>
		[
		Category("Appearance"),
		Description("The height of a NavigationBar splitter."),
		]
		public virtual int NavigationBarSplitterHeight {
			get {
				return this.splitterHeight;
			}
			set {
				if (this.splitterHeight == value) return;
				this.splitterHeight = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the NavigationBar splitter height to its default value.
		/// </summary>
		public virtual void ResetNavigationBarSplitterHeight() {
			this.NavigationBarSplitterHeight = 6;
		}

		/// <summary>
		/// Gets whether to serialize the NavigationBar splitter height.
		/// </summary>
		/// <returns>true if the NavigationBar splitter height is not equal to its default value;  otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationBarSplitterHeight() {
			return (this.NavigationBarSplitterHeight != 6);
		}

		/// <summary>
		/// Gets or sets the height of a NavigationPaneButton.
		/// </summary>
		/// <value>An integer value representing the height of a NavigationPaneButton.</value>
		[
		Category("Appearance"),
		Description("The height of a NavigationPaneButton."),
		]
		public virtual int NavigationPaneButtonHeight {
			get {
				return this.paneButtonHeight;
			}
			set {
				if (this.paneButtonHeight == value) return;
				this.paneButtonHeight = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the NavigationPaneButton height to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneButtonHeight() {
			this.NavigationPaneButtonHeight = 32;
		}

		/// <summary>
		/// Gets whether to serialize the NavigationPaneButton height.
		/// </summary>
		/// <returns>true if the NavigationPaneButton height is not equal to its default value;  otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneButtonHeight() {
			return (this.NavigationPaneButtonHeight != 32);
		}

		/// <summary>
		/// Gets or sets the width of a NavigationPaneButton in the overflow area.
		/// </summary>
		/// <value>An integer value representing the width of a NavigationPaneButton in the overflow area.</value>
		[
		Category("Appearance"),
		Description("The width of a NavigationPaneButton in the overflow area."),
		]
		public virtual int NavigationPaneButtonOverflowWidth {
			get {
				return this.paneButtonOverflowWidth;
			}
			set {
				if (this.paneButtonOverflowWidth == value) return;
				this.paneButtonOverflowWidth = value;
				this.OnPropertyChanged(EventArgs.Empty);
			}
		}

		/// <summary>
		/// Resets the NavigationPaneButton overflow width to its default value.
		/// </summary>
		public virtual void ResetNavigationPaneButtonOverflowWidth() {
			this.NavigationPaneButtonOverflowWidth = 22;
		}

		/// <summary>
		/// Gets whether to serialize the NavigationPaneButton overflow width.
		/// </summary>
		/// <returns>true if the NavigationPaneButton overflow width is not equal to its default value;  otherwise, false.</returns>
		public virtual bool ShouldSerializeNavigationPaneButtonOverflowWidth() {
			return (this.NavigationPaneButtonOverflowWidth != 22);
		}

		/// <summary>
		/// Called after a property is changed.
		/// </summary>
		/// <param name="e">An EventArgs containing the event data.</param>
		protected virtual void OnPropertyChanged(EventArgs e) {
			if (this.propertyChanged != null) this.propertyChanged(this, e);
		}

		/// <summary>
		/// Resets all properties to their default values.
		/// </summary>
		/// <param name="force">Whether to force a reset, regardless if <see cref="ShouldSerializeResetAllPropertiesOnSystemColorChange"/> returns false.</param>
		protected virtual void ResetAll(bool force) {
			if ((force) || (!this.ShouldSerializeNavigationBarOverflowMenuButtonWidth())) this.ResetNavigationBarOverflowMenuButtonWidth();
			if ((force) || (!this.ShouldSerializeNavigationBarSplitterHeight())) this.ResetNavigationBarSplitterHeight();
			if ((force) || (!this.ShouldSerializeNavigationPaneButtonHeight())) this.ResetNavigationPaneButtonHeight();
			if ((force) || (!this.ShouldSerializeNavigationPaneButtonOverflowWidth())) this.ResetNavigationPaneButtonOverflowWidth();
		}

		/// <summary>
		/// Gets or sets whether to reset all properties when a system color change event occurs.
		/// </summary>
		/// <value>true to reset all properties when a system color change event occurs; otherwise, false.</value>
		[
		DefaultValue(true),
		Category("Behavior"),
		Description("Whether to reset all properties when a system color change event occurs."),
		]
		public bool ResetAllPropertiesOnSystemColorChange {
			get {
				return this.resetAllPropertiesOnSystemColorChange;
			}
			set {
				this.resetAllPropertiesOnSystemColorChange = value;
			}
		}

		/// <summary>
		/// Resets the ResetAllPropertiesOnSystemColorChange to its default value.
		/// </summary>
		public virtual void ResetResetAllPropertiesOnSystemColorChange() {
			this.ResetAllPropertiesOnSystemColorChange = true;
		}

		/// <summary>
		/// Determines whether the ResetAllPropertiesOnSystemColorChange property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		public virtual bool ShouldSerializeResetAllPropertiesOnSystemColorChange() {
			return !this.ResetAllPropertiesOnSystemColorChange;
		}

	}

}
