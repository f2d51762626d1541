using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.Drawing;
using QuaneniaSoftware.WinUICore;
using QuaneniaSoftware.WinUICore.Design;
using D = System.Drawing.Design;
using DS = System.ComponentModel.DesignerSerializationVisibility;
using QuaneniaSoftware.UIStudio.NavigationBar.Design;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	/// <summary>
	/// Represents a pane within a navigation bar.
	/// </summary>
	[
	DesignerAttribute(typeof(NavigationPaneDesigner)),
	// This prevents this control being added to the ToolBox
	ToolboxItem(false),
	DefaultEvent("Click"),
	DefaultProperty("Text")
	]
	public class NavigationPane : UIContainerControl, IImageListProvider {

		private BackgroundFill					backgroundFill						= null;
		private NavigationPaneButton			button								= null;
		private BackgroundFill					buttonBackgroundFill				= null;
		private Color							buttonDisabledForeColor				= Color.Empty;
		private Font							buttonFont							= null;
		private Color							buttonForeColor						= Color.Empty;
		private BackgroundFill					buttonHotBackgroundFill				= null;
		private BackgroundFill					buttonHotPressedBackgroundFill		= null;
		private BackgroundFill					buttonPressedBackgroundFill			= null;
		private NavigationPaneButtonLocation	buttonLocation						= NavigationPaneButtonLocation.None;
		private bool							defaultActive						= true;
		private int								defaultSortOrder					= 0;
		private string							key									= null;
		private Image							largeImage							= null;
		private int								imageIndex							= -1;
		private Image							smallImage							= null;
		private string							text								= nameof(NavigationPane);

		/// <summary>
		/// Initializes a new instance of the <see cref="NavigationPane"/> class.
		/// </summary>
		public NavigationPane() : this(nameof(NavigationPane), nameof(NavigationPane), -1, null, null) {
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="NavigationPane"/> class.
		/// </summary>
		/// <param name="key">A string-based key that identifies an object within its parent collection.</param>
		/// <param name="text">The text to display.</param>
		/// <param name="imageIndex">The index of the image within an <see cref="ImageList"/> to use for the pane.</param>
		public NavigationPane(string key, string text, int imageIndex) : this(key, text, imageIndex, null, null) {
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="NavigationPane"/> class.
		/// </summary>
		/// <param name="key">A string-based key that identifies an object within its parent collection.</param>
		/// <param name="text">The text to display.</param>
		/// <param name="largeImage">The image to use for the pane.</param>
		/// <param name="smallImage">The image to use for the pane.</param>
		public NavigationPane(string key, string text, Image largeImage, Image smallImage) : this(key, text, -1, largeImage, smallImage) {
		}

		/// <summary>
		/// Initializes a new instance of the <see cref="NavigationPane"/> class.
		/// </summary>
		/// <param name="key">A string-based key that identifies an object within its parent collection.</param>
		/// <param name="text">The text to display.</param>
		/// <param name="imageIndex">The index of the image within an <see cref="ImageList"/> to use for the pane.</param>
		/// <param name="largeImage">The image to use for the pane.</param>
		/// <param name="smallImage">The image to use for the pane.</param>
		private NavigationPane(string key, string text, int imageIndex, Image largeImage, Image smallImage) {
			this.key = key;
			this.text = text;
			this.imageIndex = imageIndex;
			this.largeImage = largeImage;
			this.smallImage = smallImage;
			SetStyle(ControlStyles.Selectable, true);
			SetStyle(ControlStyles.ContainerControl, true);
			
			button = new NavigationPaneButton(this);
			
			ResetBackgroundFill();
			ResetButtonBackgroundFill();
			ResetButtonDisabledForeColor();
			ResetButtonFont();
			ResetButtonForeColor();
			ResetButtonHotBackgroundFill();
			ResetButtonHotPressedBackgroundFill();
			ResetButtonPressedBackgroundFill();
		}

		/// <summary>
		/// Gets the <see cref="ImageList"/> the <see cref="IImageListProvider"/> supplies.
		/// </summary>
		/// <param name="requestor">The object requesting the image list.</param>
		/// <param name="context">An object indicating exactly what the object is requesting.</param>
		/// <returns>An <see cref="ImageList"/>.</returns>
		ImageList IImageListProvider.GetImageList(object requestor, object context) {
			if (NavigationBar != null) {
				if ((context != null) && context.Equals("SmallImageList"))
					return NavigationBar.SmallImageList;
				else
					return NavigationBar.LargeImageList;
			}
			return null;
		}

		/// <summary>
		/// Called whenever one of the background fills has changed.
		/// </summary>
		/// <param name="sender">The source of the event.</param>
		/// <param name="e">An <see cref="EventArgs"/> containing event data.</param>
		private void OnBackgroundFillPropertyChanged(object sender, EventArgs e) {
			if (NavigationBar != null)
				NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
		}

		/// <summary>
		/// Gets the button object for the pane.
		/// </summary>
		internal NavigationPaneButton GetButton() {
			return this.button;
		}

		/// <summary>
		/// Sets the button location of the pane.
		/// </summary>
		/// <param name="buttonLocation">The value to set.</param>
		internal void SetButtonLocation(NavigationPaneButtonLocation buttonLocation) {
			this.buttonLocation = buttonLocation;
		}

		/// <summary>
		/// Gets or sets whether the pane is visible.
		/// </summary>
		/// <value><c>true</c> if the pane is visible; otherwise, <c>false</c>.</value>
		[
		Category("Appearance"),
		DefaultValue(true),
		Description("Whether the pane is visible.")
		]
		public bool Active {
			get {
				return (button.Visibility == QuaneniaSoftware.WinUICore.Visibility.Visible);
			}
			set {
				bool oldValue = (button.Visibility == QuaneniaSoftware.WinUICore.Visibility.Visible);
				if (oldValue == value)
					return;
				
				if (value)
					button.Visibility = QuaneniaSoftware.WinUICore.Visibility.Visible;
				else
					button.Visibility = QuaneniaSoftware.WinUICore.Visibility.Collapsed;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnVisibleChanged | InvalidationTypes.OnFullInvalidation);
			}
		}

		/// <summary>
		/// Gets or sets the anchor style for the control.
		/// </summary>
		/// <value>
		/// One of the <see cref="AnchorStyles"/> values that indicate the anchor styles for the control. The default is <see cref="AnchorStyles.Top"/>.
		/// </value>
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public override AnchorStyles Anchor {
			get {
				return base.Anchor;
			}
			set {
				base.Anchor = value;
			}
		}

		/// <summary>
		/// Gets or sets the pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPane"/>.
		/// </summary>
		/// <value>The pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPane"/>.</value>
		[
		Category("Appearance"),
		Description("The pane-specific BackgroundFill for the navigation pane.")
		]
		public BackgroundFill BackgroundFill {
			get {
				return this.backgroundFill;
			}
			set {
				if (this.backgroundFill == value)
					return;
				
				if (this.backgroundFill != null)
					this.backgroundFill.PropertyChanged -= new EventHandler(this.OnBackgroundFillPropertyChanged);
				this.backgroundFill = value;
				if (this.backgroundFill != null)
					this.backgroundFill.PropertyChanged += new EventHandler(this.OnBackgroundFillPropertyChanged);
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="BackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetBackgroundFill() {
			this.BackgroundFill = null;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="BackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="BackgroundFill"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeBackgroundFill() {
			return !(this.BackgroundFill == null);
		}
		
		/// <summary>
		/// Gets or sets the pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <value>The pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/>.</value>
		[
		Category("Appearance"),
		Description("The pane-specific BackgroundFill for a navigation pane button.")
		]
		public BackgroundFill ButtonBackgroundFill {
			get {
				return this.buttonBackgroundFill;
			}
			set {
				if (this.buttonBackgroundFill == value)
					return;
				
				if (this.buttonBackgroundFill != null)
					this.buttonBackgroundFill.PropertyChanged -= new EventHandler(this.OnBackgroundFillPropertyChanged);
				this.buttonBackgroundFill = value;
				if (this.buttonBackgroundFill != null)
					this.buttonBackgroundFill.PropertyChanged += new EventHandler(this.OnBackgroundFillPropertyChanged);
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonBackgroundFill() {
			this.ButtonBackgroundFill = null;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonBackgroundFill"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonBackgroundFill() {
			return !(this.ButtonBackgroundFill == null);
		}

		/// <summary>
		/// Gets or sets the pane-specific foreground color of a disabled navigation button.
		/// </summary>
		/// <value>The pane-specific foreground color of a disabled navigation button.</value>
		[
		Category("Appearance"),
		Description("The pane-specific foreground color of a disabled navigation pane button.")
		]
		public Color ButtonDisabledForeColor {
			get {
				return this.buttonDisabledForeColor;
			}
			set {
				if (this.buttonDisabledForeColor == value)
					return;
				this.buttonDisabledForeColor = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonDisabledForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonDisabledForeColor() {
			this.ButtonDisabledForeColor = Color.Empty;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonDisabledForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonDisabledForeColor"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonDisabledForeColor() {
			return this.ButtonDisabledForeColor != Color.Empty;
		}

		/// <summary>
		/// Gets or sets the pane-specific <see cref="Font"/> to use when drawing a <see cref="NavigationPaneButton"/>.
		/// </summary>
		/// <value>The pane-specific <see cref="Font"/> to use when drawing a <see cref="NavigationPaneButton"/>.</value>
		[
		Category("Appearance"),
		Description("The pane-specific Font to use when drawing a NavigationPaneButton.")
		]
		public virtual Font ButtonFont {
			get {
				return this.buttonFont;
			}
			set {
				if ((this.buttonFont != null) && this.buttonFont.Equals(value))
					return;
				this.buttonFont = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonFont"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonFont() {
			this.ButtonFont = null;
		}
		
		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonFont"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonFont"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonFont() {
			return !(this.ButtonFont == null);
		}
		
		/// <summary>
		/// Gets or sets the pane-specific foreground color of a navigation button.
		/// </summary>
		/// <value>The pane-specific foreground color of a navigation button.</value>
		[
		Category("Appearance"),
		Description("The pane-specific foreground color of a navigation pane button.")
		]
		public Color ButtonForeColor {
			get {
				return this.buttonForeColor;
			}
			set {
				if (this.buttonForeColor == value)
					return;
				this.buttonForeColor = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonForeColor"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonForeColor() {
			this.ButtonForeColor = Color.Empty;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonForeColor"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonForeColor"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonForeColor() {
			return this.ButtonForeColor != Color.Empty;
		}
		
		/// <summary>
		/// Gets or sets the pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a hot state.
		/// </summary>
		/// <value>The pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a hot state.</value>
		[
		Category("Appearance"),
		Description("The pane-specific BackgroundFill for a navigation pane button in a hot state.")
		]
		public BackgroundFill ButtonHotBackgroundFill {
			get {
				return this.buttonHotBackgroundFill;
			}
			set {
				if (this.buttonHotBackgroundFill == value)
					return;
				
				if (this.buttonHotBackgroundFill != null)
					this.buttonHotBackgroundFill.PropertyChanged -= new EventHandler(this.OnBackgroundFillPropertyChanged);
				this.buttonHotBackgroundFill = value;
				if (this.buttonHotBackgroundFill != null)
					this.buttonHotBackgroundFill.PropertyChanged += new EventHandler(this.OnBackgroundFillPropertyChanged);
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonHotBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonHotBackgroundFill() {
			this.ButtonHotBackgroundFill = null;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonHotBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonHotBackgroundFill"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonHotBackgroundFill() {
			return !(this.ButtonHotBackgroundFill == null);
		}
		
		/// <summary>
		/// Gets or sets the pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a hot/pressed state.
		/// </summary>
		/// <value>The pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a hot/pressed state.</value>
		[
		Category("Appearance"),
		Description("The pane-specific BackgroundFill for a navigation pane button in a hot/pressed state.")
		]
		public BackgroundFill ButtonHotPressedBackgroundFill {
			get {
				return this.buttonHotPressedBackgroundFill;
			}
			set {
				if (this.buttonHotPressedBackgroundFill == value)
					return;
				
				if (this.buttonHotPressedBackgroundFill != null)
					this.buttonHotPressedBackgroundFill.PropertyChanged -= new EventHandler(this.OnBackgroundFillPropertyChanged);
				this.buttonHotPressedBackgroundFill = value;
				if (this.buttonHotPressedBackgroundFill != null)
					this.buttonHotPressedBackgroundFill.PropertyChanged += new EventHandler(this.OnBackgroundFillPropertyChanged);
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonHotPressedBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonHotPressedBackgroundFill() {
			this.ButtonHotPressedBackgroundFill = null;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonHotPressedBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonHotPressedBackgroundFill"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonHotPressedBackgroundFill() {
			return !(this.ButtonHotPressedBackgroundFill == null);
		}

		/// <summary>
		/// Gets or sets the pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a pressed state.
		/// </summary>
		/// <value>The pane-specific <see cref="BackgroundFill"/> for the <see cref="NavigationPaneButton"/> in a pressed state.</value>
		[
		Category("Appearance"),
		Description("The pane-specific BackgroundFill for a navigation pane button in a pressed state.")
		]
		public BackgroundFill ButtonPressedBackgroundFill {
			get {
				return this.buttonPressedBackgroundFill;
			}
			set {
				if (this.buttonPressedBackgroundFill == value)
					return;
				
				if (this.buttonPressedBackgroundFill != null)
					this.buttonPressedBackgroundFill.PropertyChanged -= new EventHandler(this.OnBackgroundFillPropertyChanged);
				this.buttonPressedBackgroundFill = value;
				if (this.buttonPressedBackgroundFill != null)
					this.buttonPressedBackgroundFill.PropertyChanged += new EventHandler(this.OnBackgroundFillPropertyChanged);
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFontChanged);
			}
		}

		/// <summary>
		/// Resets the <see cref="ButtonPressedBackgroundFill"/> property to its default value.
		/// </summary>
		public virtual void ResetButtonPressedBackgroundFill() {
			this.ButtonPressedBackgroundFill = null;
		}

		/// <summary>
		/// Gets a value indicating whether the <see cref="ButtonPressedBackgroundFill"/> property should be serialized.
		/// </summary>
		/// <returns>
		///     <c>true</c> if the <see cref="ButtonPressedBackgroundFill"/> property should be serialized; otherwise, <c>false</c>.
		/// </returns>
		public virtual bool ShouldSerializeButtonPressedBackgroundFill() {
			return !(this.ButtonPressedBackgroundFill == null);
		}

		/// <summary>
		/// Gets the place where the pane button was last drawn.
		/// </summary>
		/// <value>The place where the pane button was last drawn.</value>
		[
		DesignerSerializationVisibility(DS.Hidden),
		Browsable(false)
		]
		public NavigationPaneButtonLocation ButtonLocation {
			get {
				return this.buttonLocation;
			}
		}

		/// <summary>
		/// Creates the control collection instance for this control.
		/// </summary>
		protected override Control.ControlCollection CreateControlsInstance() {
			return new NavigationPaneControlCollection(this);
		}

		/// <summary>
		/// Gets or sets the default value for the <see cref="Active"/> property that is set whenever the Reset button is pressed in the Navigation Bar Options form.
		/// </summary>
		[
		Category("Behavior"),
		DefaultValue(true),
		Description("The default value for the Active property that is set whenever the Reset button is pressed in the Navigation Bar Options form.")
		]
		public bool DefaultActive {
			get {
				return this.defaultActive;
			}
			set {
				this.defaultActive = value;
			}
		}

		/// <summary>
		/// Gets or sets the default sort order for the pane whenever the Reset button is pressed in the Navigation Bar Options form.
		/// </summary>
		[
		Category("Behavior"),
		DefaultValue(0),
		Description("The default sort order for the pane whenever the Reset button is pressed in the Navigation Bar Options form.")
		]
		public int DefaultSortOrder {
			get {
				return this.defaultSortOrder;
			}
			set {
				this.defaultSortOrder = value;
			}
		}

		/// <summary>
		/// Gets which edge of the parent container a control is docked to.
		/// </summary>
		/// <value>One of the <see cref="DockStyle"/> enumeration values. The default is <b>DockStyle.None</b>.</value>
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public override DockStyle Dock {
			get {
				return base.Dock;
			}
			set {
				base.Dock = value;
			}
		}
		
		/// <summary>
		/// Gets the large image of the pane.
		/// </summary>
		public Image GetLargeImage() {
			if (this.LargeImage != null)
				return this.LargeImage;
			
			if (this.ImageIndex > -1) {
				ImageList imageList = ((IImageListProvider)this).GetImageList(this, "LargeImageList");
				if ((imageList != null) && (this.ImageIndex < imageList.Images.Count))
					return imageList.Images[this.ImageIndex];
			}

			return null;
		}
		
		/// <summary>
		/// Gets the small image of the pane.
		/// </summary>
		/// <returns>The image of the pane.</returns>
		public Image GetSmallImage() {
			if (this.SmallImage != null)
				return this.SmallImage;
			
			if (this.ImageIndex > -1) {
				ImageList imageList = ((IImageListProvider)this).GetImageList(this, "SmallImageList");
				if ((imageList != null) && (this.ImageIndex < imageList.Images.Count))
					return imageList.Images[this.ImageIndex];
			}

			return null;
		}

		/// <summary>
		/// Gets or sets the index of the large image within an <see cref="ImageList"/> to display for the pane.
		/// </summary>
		/// <value>The index of the large image within an <see cref="ImageList"/> to display for the pane.</value>
		[
		Category("Appearance"),
		DefaultValue(-1),
		Description("The index of an image within an ImageList to be displayed."),
		Editor(typeof(ImageIndexEditor), typeof(D.UITypeEditor)),
		ImageIndex(),
		TypeConverter(typeof(ImageIndexConverter))
		]
		public int ImageIndex {
			get {
				return this.imageIndex;
			}
			set {
				if (this.imageIndex == value)
					return;
				
				this.imageIndex = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFullInvalidation);
			}
		}

		/// <summary>
		/// Gets whether the pane is selected.
		/// </summary>
		/// <value><c>true</c> if the pane is selected; otherwise, <c>false</c>.</value>
		[
		Browsable(false),
		DesignerSerializationVisibility(DS.Hidden)
		]
		public bool IsSelected {
			get {
				return ((NavigationBar != null) && (NavigationBar.SelectedPane == this));
			}
		}

		/// <summary>
		/// Gets or sets a string-based key that identifies an object within its parent collection.
		/// </summary>
		/// <value>A string-based key that identifies an object within its parent collection.</value>
		[
		Category("Data"),
		DefaultValue(null),
		Description("A string-based key that identifies an object within its parent collection.")
		]
		public string Key {
			get {
				return this.key;
			}
			set {
				this.key = value;
			}
		}

		/// <summary>
		/// Gets or sets the large image of the pane.
		/// </summary>
		/// <value>The large image of the pane.</value>
		[
		Category("Appearance"),
		DefaultValue(null),
		Description("The large image of the pane.")
		]
		public Image LargeImage {
			get {
				return this.largeImage;
			}
			set {
				if (this.largeImage == value)
					return;
				
				this.largeImage = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFullInvalidation);
			}
		}
		
		/// <summary>
		/// Gets the navigation bar the pane is a child within.
		/// </summary>
		/// <value>The navigation bar the pane is a child within.</value>
		[
		Browsable(false),
		DesignerSerializationVisibility(DS.Hidden)
		]
		public QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar NavigationBar {
			get {
				return this.Parent as QuaneniaSoftware.UIStudio.NavigationBar.NavigationBar;
			}
		}

		/// <summary>
		/// Renders the <see cref="UIElement"/>.
		/// </summary>
		/// <param name="e">A <see cref="PaintEventArgs"/> that contains information about the control to paint.</param>
		protected override void OnRender(PaintEventArgs e) {
			NavigationBar.RendererResolved.DrawNavigationPaneBackground(e, this.ClientRectangle, this);
		}

		/// <summary>
		/// Gets or sets the small image of the pane.
		/// </summary>
		/// <value>The small image of the pane.</value>
		[
		Category("Appearance"),
		DefaultValue(null),
		Description("The small image of the pane.")
		]
		public Image SmallImage {
			get {
				return this.smallImage;
			}
			set {
				if (this.smallImage == value)
					return;
				
				this.smallImage = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFullInvalidation);
			}
		}

		/// <summary>
		/// Gets or sets the index of the control in the tab order of the parent <see cref="NavigationBar"/>.
		/// </summary>
		/// <value>The index of the control in the tab order of the parent <see cref="NavigationBar"/>.</value>
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public int TabIndex {
			get {
				return base.TabIndex;
			}
			set {
				base.TabIndex = value;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the pane can be tabbed to (that is, whether the user can give the focus to the pane using the TAB key).
		/// </summary>
		/// <value>
		/// <c>true</c> if the pane can be tabbed to; otherwise, <c>false</c>.
		/// </value>
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public bool TabStop {
			get {
				return base.TabStop;
			}
			set {
				base.TabStop = value;
			}
		}

		/// <summary>
		/// Gets or sets the text of the pane.
		/// </summary>
		/// <value>The text of the pane.</value>
		[
		Category("Appearance"),
		DefaultValue("NavigationPane"),
		Description("The text of the pane."),
		Localizable(true)
		]
		public override string Text {
			get {
				return this.text;
			}
			set {
				if (this.text == value)
					return;
				
				this.text = value;
				
				if (NavigationBar != null)
					NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFullInvalidation);
			}
		}

		/// <summary>
		/// Gets a value indicating whether the virtual double-buffering should be used for this control.
		/// </summary>
		/// <value><c>true</c> if the virtual double-buffering should be used; otherwise, <c>false</c>.</value>
		protected override bool UseExtendedDoubleBuffering {
			get {
				return false;
			}
		}

		/// <summary>
		/// Gets or sets a value indicating whether the control is displayed.
		/// </summary>
		/// <value><c>true</c> if the control is displayed; otherwise, <c>false</c>. The default is <c>true</c>.</value>
		[
		EditorBrowsable(EditorBrowsableState.Never),
		Browsable(false)
		]
		public bool Visible {
			get {
				return base.Visible;
			}
			set {
				base.Visible = value;
			}
		}

	}
}
