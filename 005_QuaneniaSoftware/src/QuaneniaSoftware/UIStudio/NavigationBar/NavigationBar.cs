using System;
using System.ComponentModel;
using System.Collections;
using System.ComponentModel.Design;
using System.Windows.Forms;
using System.Drawing;
using System.Drawing.Design;
using System.Reflection;
using Design = QuaneniaSoftware.UIStudio.NavigationBar.Design;
using QuaneniaSoftware.Products;
using QuaneniaSoftware.Products.UIStudio.NavigationBar;
using QuaneniaSoftware.ComponentModel;
using QuaneniaSoftware.WinUICore;
using AssemblyInfo = QuaneniaSoftware.Products.UIStudio.NavigationBar.AssemblyInfo;

namespace QuaneniaSoftware.UIStudio.NavigationBar {

	/// <summary>
	/// Represents a control that provides a bar with buttons to switch between sub-navigation panes.
	/// </summary>
	[ToolboxBitmap(typeof(NavigationBar))]
	[ToolboxItem(true)]
	[DefaultEvent("SelectionChanged")]
	[Designer(typeof(Design.NavigationBarDesigner))]
	[LicenseProvider(typeof(NavigationBarLicenseProvider))]
	[DefaultProperty("Panes")]
	public class NavigationBar : UIControl, ISupportInitialize {
		
		private Rectangle						displayRectangle					= Rectangle.Empty;
		private	bool							isRendererPropertyChangedConnected	= false;
		private	bool							isInInitialization					= false;
		private	ImageList						largeImageList						= null;
		private	QuaneniaLicense					license								= null;
		private	NavigationPaneCollection		navigationPanes;
		private	int								maximumBarButtonCount				= 5;
		private	INavigationBarRenderer			renderer							= null;
		private	NavigationPane					selectedPane						= null;
		private	ImageList						smallImageList						= null;
		private ToolTip							toolTip;
		private OwnerDrawContextMenu			overflowContextMenu					= null;
		private IUIElement						currentToolTip						= null;
		private	NavigationPaneButtonPanel		barButtons							= new NavigationPaneButtonPanel();
		private NavigationBarHeaderElement		header								= new NavigationBarHeaderElement();
		private NavigationBarSplitter			splitter							= new NavigationBarSplitter();
		private NavigationBarOverflowArea		overflowArea						= new NavigationBarOverflowArea();
		private	int								minimumPaneHeight					= 100;

		/// <summary>
		/// Occurs when a context menu needs to be displayed.
		/// </summary>
		[Category("Action")]
		[Description("Occurs when a context menu needs to be displayed.")]
		public event NavigationBarContextMenuEventHandler ContextMenuRequested;

		/// <summary>
		/// Occurs after the selection changes.
		/// </summary>
		[Category("Action")]
		[Description("Occurs after the selection changes.")]
		public event EventHandler SelectionChanged;

		/// <summary>
		/// Occurs before the selection changes.
		/// </summary>
		[Category("Action")]
		[Description("Occurs before the selection changes.")]
		public event NavigationPaneCancelEventHandler SelectionChanging;

		/// <summary>
		/// Initializes a new instance of the NavigationBar class.
		/// </summary>
		public NavigationBar() : base() {

			// Set styles
			SetStyle(ControlStyles.ContainerControl, true);

			// Create the logical nodes
			Children.Add(header);
			Children.Add(splitter);
			Children.Add(barButtons);
			Children.Add(overflowArea);
			
			// Create the NavigationPane collection
			navigationPanes = new NavigationPaneCollection(base.Controls);
			
			// Create the ToolTip
			toolTip			= new ToolTip();
			toolTip.Active	= false;

			// Add the license provider
			QuaneniaLicenseProvider.EnsureLicenseProvider(this, typeof(NavigationBarLicenseProvider));

			// Get the QuaneniaLicense (if there is one)
			license = LicenseManager.Validate(GetType(), Assembly.GetCallingAssembly()) as QuaneniaLicense;
		}

		private void MenuItemChildPaneVisible_Click(object sender, System.EventArgs e) {
			MenuItem menuItem = (MenuItem)sender;
			TypeDescriptor.GetProperties(navigationPanes[menuItem.Index])["Active"].SetValue(navigationPanes[menuItem.Index], !navigationPanes[menuItem.Index].Active);
		}

		private void MenuItemOptions_Click(object sender, EventArgs e) {
			ShowNavigationBarOptionsForm(FindForm());
		}

		private void MenuItemOverflowedNavigationPanes_Click(object sender, EventArgs e) {
			MenuItem	menuItem = ((MenuItem)sender);
			int			itemIndex = menuItem.Index - (DesignMode ? 4 : 5);
			int			menuPaneIndex = 0;
			
			// Go through the list of panes
			foreach (NavigationPane navigationPane in navigationPanes) {
				if (navigationPane.ButtonLocation == NavigationPaneButtonLocation.Menu) {
					if (itemIndex == menuPaneIndex) {
						SelectedPane = navigationPane;
						break;
					}

					menuPaneIndex ++;
				}
			}
		}

		private void MenuItemShowFewerBarButtons_Click(object sender, EventArgs e) {
			TypeDescriptor.GetProperties(this)["MaximumBarButtonCount"].SetValue(this, Math.Min(MaximumBarButtonCount - 1, Panes.Count - 1));
		}
			
		private void MenuItemShowMoreBarButtons_Click(object sender, EventArgs e) {
			TypeDescriptor.GetProperties(this)["MaximumBarButtonCount"].SetValue(this, MaximumBarButtonCount + 1);
		}
			
		private void OnRenderer_PropertyChanged(object sender, EventArgs e) {
			base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
		}
		
		#region ISupportInitialize Implementation

		void ISupportInitialize.BeginInit() {
			isInInitialization = true;
		}

		void ISupportInitialize.EndInit() {
			if (!DesignMode)
				CompleteInitialization();
		}

		#endregion
		
		/// <summary>
		/// Connects/disconnects the RendererPropertyChanged event.
		/// </summary>
		private void ConnectRendererPropertyChangedEvent(bool connect) {
			lock (this) {
				// Connect event (if not already connected)
				if (connect) {
					if (!isRendererPropertyChangedConnected) {
						isRendererPropertyChangedConnected = true;
						UIRendererManager.IncrementUsageCount(typeof(INavigationBarRenderer), new Office2003NavigationBarRendererFactory());

						UIRendererManager.RendererData rendererInfo = UIRendererManager.GetRendererData(typeof(INavigationBarRenderer));
						if (rendererInfo != null)
							rendererInfo.RendererPropertyChanged += new EventHandler(this.OnRenderer_PropertyChanged);
					}
				}
				// Otherwise, disconnect
				else {
					if (isRendererPropertyChangedConnected) {
						isRendererPropertyChangedConnected = false;

						// Disconnect event
						UIRendererManager.RendererData rendererInfo = UIRendererManager.GetRendererData(typeof(INavigationBarRenderer));
						if (rendererInfo != null)
							rendererInfo.RendererPropertyChanged -= new EventHandler(this.OnRenderer_PropertyChanged);

						// Decrement usage count
						UIRendererManager.DecrementUsageCount(typeof(INavigationBarRenderer));
					}
				}
			}
		}

		/// <summary>
		/// Ends the initialization.
		/// </summary>
		internal void CompleteInitialization() {
			isInInitialization = false;
			
			// Select the first pane
			if (navigationPanes.Count > 0) {
				SelectedIndex = 0;
				for (int i = 1; i < navigationPanes.Count; i++)
					navigationPanes[i].Visible = false;
			}

			// Invalidate
			base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
		}
		
		/// <summary>
		/// Fires the ContextMenuRequested event.
		/// </summary>
		internal void ShowContextMenu(NavigationBarContextMenuEventArgs e) {
			OnContextMenuRequested(e);
			if (e.Cancel)
				return;
			
			// For a child pane
			switch (e.Source) {
				// Show the context menu for a navigation pane button
				case NavigationBarContextMenuSource.NavigationPaneButton: {
					OwnerDrawContextMenu ownerDrawContextMenu = new OwnerDrawContextMenu();
					if (RendererResolved is Office2003NavigationBarRenderer)
						ownerDrawContextMenu.ColorScheme = ((Office2003NavigationBarRenderer)RendererResolved).RetrieveColorScheme();
						
					// Options menu item
					OwnerDrawMenuItem ownerDrawMenuItem = new OwnerDrawMenuItem(AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒶᓎᓗᓞᒲᓝᓎᓖᓈᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜ")), new EventHandler(this.MenuItemOptions_Click));
					ownerDrawContextMenu.MenuItems.Add(ownerDrawMenuItem);
				
					// Show the context menu
					ownerDrawContextMenu.Show(this, e.NavigationPane.RectangleToClient(e.Bounds).Location);
					break;
				}

				// Show the context menu for the overflow menu button
				case NavigationBarContextMenuSource.OverflowMenuButtonLeftClick: {

					// The menu shown last is released here, once its click has been handled
					if (overflowContextMenu != null) {
						overflowContextMenu.ImageList.Dispose();
						overflowContextMenu.Dispose();
					}

					// Create an image list for the menu item images
					ImageList contextMenuImageList = new ImageList();
					contextMenuImageList.Images.Add(AssemblyInfo.Instance.Resources.GetIcon(IconResource.ShowMoreButtons));
					contextMenuImageList.Images.Add(AssemblyInfo.Instance.Resources.GetIcon(IconResource.ShowFewerButtons));
					
					// Create the ContextMenu
					OwnerDrawContextMenu ownerDrawContextMenu = new OwnerDrawContextMenu(contextMenuImageList);
					if (RendererResolved is Office2003NavigationBarRenderer)
						ownerDrawContextMenu.ColorScheme = ((Office2003NavigationBarRenderer)RendererResolved).RetrieveColorScheme();

					// Show more buttons menu item
					OwnerDrawMenuItem ownerDrawMenuItemShowMore = new OwnerDrawMenuItem(AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒶᓎᓗᓞᒲᓝᓎᓖᓈᒼᓑᓘᓠᒶᓘᓛᓎᒫᓞᓝᓝᓘᓗᓜ")), 0, new EventHandler(this.MenuItemShowMoreBarButtons_Click), Shortcut.None, null);
					ownerDrawMenuItemShowMore.Enabled = CanShowMoreBarButtons;
					ownerDrawContextMenu.MenuItems.Add(ownerDrawMenuItemShowMore);

					// Show less buttons menu item
					OwnerDrawMenuItem ownerDrawMenuItemShowFewer = new OwnerDrawMenuItem(AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒶᓎᓗᓞᒲᓝᓎᓖᓈᒼᓑᓘᓠᒯᓎᓠᓎᓛᒫᓞᓝᓝᓘᓗᓜ")), 1, new EventHandler(this.MenuItemShowFewerBarButtons_Click), Shortcut.None, null);
					ownerDrawMenuItemShowFewer.Enabled = CanShowFewerBarButtons;
					ownerDrawContextMenu.MenuItems.Add(ownerDrawMenuItemShowFewer);

					// Options menu item
					OwnerDrawMenuItem ownerDrawMenuItemOptions = new OwnerDrawMenuItem(AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒶᓎᓗᓞᒲᓝᓎᓖᓈᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜ")), new EventHandler(this.MenuItemOptions_Click));
					ownerDrawContextMenu.MenuItems.Add(ownerDrawMenuItemOptions);
					
					// Pane/button visibility
					OwnerDrawMenuItem menuItemNavigationPaneVisible = new OwnerDrawMenuItem(AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒶᓎᓗᓞᒲᓝᓎᓖᓈᒪᓍᓍᒸᓛᒻᓎᓖᓘᓟᓎᒫᓞᓝᓝᓘᓗᓜ")));
					foreach (NavigationPane navigationPane in navigationPanes) {
						OwnerDrawMenuItem menuItemChildPaneVisible = new OwnerDrawMenuItem(navigationPane.Text, new EventHandler(this.MenuItemChildPaneVisible_Click));
						
						// Set an image
						Image smallImage = navigationPane.GetSmallImage();
						if (smallImage != null) {
							contextMenuImageList.Images.Add(smallImage);
							menuItemChildPaneVisible.ImageIndex = contextMenuImageList.Images.Count - 1;
						}
						
						// Set the checked state
						menuItemChildPaneVisible.Checked = navigationPane.Active;
		
						// Add the item
						menuItemNavigationPaneVisible.MenuItems.Add(menuItemChildPaneVisible);
					}
					ownerDrawContextMenu.MenuItems.Add(menuItemNavigationPaneVisible);
					
					// Overflow button divider
					ownerDrawContextMenu.MenuItems.Add(new OwnerDrawMenuItem("-"));
				
					// Go through the list of panes
					foreach (NavigationPane navigationPane in navigationPanes) {
						if (navigationPane.ButtonLocation == NavigationPaneButtonLocation.Menu) {
							OwnerDrawMenuItem ownerDrawMenuItemNavigationPane = new OwnerDrawMenuItem(navigationPane.Text, new EventHandler(this.MenuItemOverflowedNavigationPanes_Click));
							
							// Set an image
							Image smallImage = navigationPane.GetSmallImage();
							if (smallImage != null) {
								contextMenuImageList.Images.Add(smallImage);
								ownerDrawMenuItemNavigationPane.ImageIndex = contextMenuImageList.Images.Count - 1;
							}
						
							// Set the checked state
							ownerDrawMenuItemNavigationPane.Checked = navigationPane.IsSelected;
							ownerDrawMenuItemNavigationPane.Enabled = navigationPane.Enabled;

							// Add the item
							ownerDrawContextMenu.MenuItems.Add(ownerDrawMenuItemNavigationPane);
						}
					}

					// Remove an unnecessary divider
					if (ownerDrawContextMenu.MenuItems.Count == 5)
						ownerDrawContextMenu.MenuItems.RemoveAt(4);

					// Remove the options menu item at design time
					if (DesignMode)
						ownerDrawContextMenu.MenuItems.Remove(ownerDrawMenuItemOptions);
					
					// Show the context menu
					overflowContextMenu = ownerDrawContextMenu;
					ownerDrawContextMenu.Show(this, PointToClient(new Point(e.Bounds.Right, e.Bounds.Top + (e.Bounds.Height / 2))));
					break;
				}
				
			}
		}
		
		/// <summary>
		/// Occurs when the specified <see cref="NavigationPane" /> needs to remove itself from the UIElement tree as a result of being removed from the Controls collection.
		/// </summary>
		/// <param name="removedPane">The <see cref="NavigationPane" /> that was removed from the Controls collection.</param>
		internal void RemovePaneFromChildren(NavigationPane removedPane) {
			if (((ILogicalTreeNode)overflowArea).Children.Contains(removedPane.GetButton()))
				((ILogicalTreeNode)overflowArea).Children.Remove(removedPane.GetButton());
			if (((ILogicalTreeNode)barButtons).Children.Contains(removedPane.GetButton()))
				((ILogicalTreeNode)barButtons).Children.Remove(removedPane.GetButton());
		}

		/// <summary>
		/// Sets the selected <see cref="NavigationPane" />.
		/// </summary>
		/// <param name="navigationPane">The <see cref="NavigationPane" /> to set as selected.</param>
		/// <param name="isForcedChange">True if the change may not be canceled by a <see cref="SelectionChanging" /> handler; otherwise false.</param>
		/// <param name="selectInDesigner">True if the pane should be selected in the designer; otherwise false.</param>
		internal void SetSelectedPane(NavigationPane navigationPane, bool isForcedChange, bool selectInDesigner) {
			// Don't do anything during initialization
			if (isInInitialization)
				return;

			// Skip the following if the selected navigation pane hasn't changed
			if (selectedPane == navigationPane)
				return;
				
			// Make sure the navigation pane exists in the Panes collection
			if ((navigationPane != null) && !navigationPanes.Contains(navigationPane))
				throw new ApplicationException(StringShifter.ShiftCharacters("ᒽᓑᓎᒉᓜᓙᓎᓌᓒᓏᓒᓎᓍᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒹᓊᓗᓎᒉᓖᓊᓢᒉᓗᓘᓝᒉᓋᓎᒉᓜᓎᓕᓎᓌᓝᓎᓍᒉᓋᓎᓌᓊᓞᓜᓎᒉᓒᓝᒉᓒᓜᒉᓗᓘᓝᒉᓌᓘᓗᓝᓊᓒᓗᓎᓍᒉᓒᓗᒉᓝᓑᓎᒉᒹᓊᓗᓎᓜᒉᓌᓘᓕᓕᓎᓌᓝᓒᓘᓗᒉᓘᓏᒉᓝᓑᓎᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒗ"));
				
			// Fire SelectionChanging
			if (!DesignMode && !Disposing) {
				NavigationPaneCancelEventArgs e = new NavigationPaneCancelEventArgs(navigationPane);
				OnSelectionChanging(e);

				// Return if the change is canceled
				if (!isForcedChange && e.Cancel)
					return;
			}
				
			// Hide the old pane
			if (selectedPane != null)
				selectedPane.Visible = false;

			// Set the new selected pane
			selectedPane = navigationPane;
			header.Visibility = selectedPane != null ? Visibility.Visible : Visibility.Hidden;
			if (selectedPane != null) {
				selectedPane.Visible = false;
				selectedPane.Dock = DockStyle.None;
				selectedPane.Anchor = AnchorStyles.None;
				selectedPane.Bounds = displayRectangle;
				selectedPane.Visible = true;
			}
			
			if (!DesignMode && !Disposing)
				// Fire SelectionChanged
				OnSelectionChanged(EventArgs.Empty);
				
			// Invalidate
			Invalidate();

			// Set the selected  object
			if (selectInDesigner && DesignMode && selectedPane != null) {
				ISelectionService selectionService = (ISelectionService)GetService(typeof(ISelectionService));
				if (selectionService != null)
					selectionService.SetSelectedComponents(new object[] { selectedPane }, SelectionTypes.Replace);
			}
		}
			
		/// <summary>
		/// Gets whether more bar buttons can be hidden.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool CanShowFewerBarButtons {
			get {
				int barButtonCount = 0;
			
				foreach (NavigationPane navigationPane in navigationPanes)
					if (navigationPane.ButtonLocation == NavigationPaneButtonLocation.Bar)
						barButtonCount ++;

				return (barButtonCount > 0);
			}
		}

		/// <summary>
		/// Gets whether more bar buttons can be shown.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public bool CanShowMoreBarButtons {
			get {
				int nonBarButtonCount = 0;
			
				foreach (NavigationPane navigationPane in navigationPanes) {
					switch (navigationPane.ButtonLocation) {
						case NavigationPaneButtonLocation.Overflow:
						case NavigationPaneButtonLocation.Menu:
							nonBarButtonCount ++;
							break;
					}
				}

				if (nonBarButtonCount == 0)
					return false;
				else
					return (ClientRectangle.Height - 2 - header.Bounds.Height - minimumPaneHeight - splitter.Bounds.Height - overflowArea.Bounds.Height > RendererResolved.NavigationPaneButtonHeight);
			}
		}

		/// <summary>
		/// Creates the collection of child elements.
		/// </summary>
		protected override IList CreateChildren() {
			return new UIElementCollection(this);
		}

		/// <summary>
		/// Returns the ControlCollection that contains the child controls.
		/// </summary>
		/// <returns>The typed ControlCollection.</returns>
		protected override ControlCollection CreateControlsInstance() {
			return new NavigationBarControlCollection(this);
		}
	
		/// <summary>
		/// Returns the default size for the control.
		/// </summary>
		protected override Size DefaultSize {
			get { return new Size(200, 300); }
		}

		/// <summary>
		/// Gets the control display rectangle that can be used to calculate the size of a child form object.
		/// </summary>
		public override Rectangle DisplayRectangle {
			get { return displayRectangle; }
		}

		/// <summary>
		/// Releases the unmanaged resources used by the System.Windows.Forms.Control and optionally releases the managed resources.
		/// </summary>
		/// <param name="disposing">true to release both managed and unmanaged resources; false to release only unmanaged resources.</param>
		protected override void Dispose(bool disposing) {
			base.Dispose(disposing);
			if (disposing) {
				if (renderer != null) {
					renderer.PropertyChanged -= new EventHandler(this.OnRenderer_PropertyChanged);
					renderer = null;
				}
				
				toolTip.Dispose();
				if (overflowContextMenu != null) {
					overflowContextMenu.ImageList.Dispose();
					overflowContextMenu.Dispose();
				}

				// Dispose of the license
				if (license != null) {
					license.Dispose();
					license = null;
				}
			}
		
			// Disconnect renderer PropertyChanged event
			ConnectRendererPropertyChangedEvent(false);
		}
		
		/// <summary>
		/// Retrieves the <see cref="NavigationPane" /> belonging to the <see cref="NavigationBar" /> that occupies the specified point.
		/// </summary>
		/// <param name="point">The specified point that should be tested for occupancy.</param>
		/// <returns>The <see cref="NavigationPane" /> that occupies the specified point.</returns>
		public NavigationPane HitTest(Point point) {
			// Skip this if there are no panes or it's not in the button area
			if ((navigationPanes.Count == 0) || ((!barButtons.Bounds.Contains(point)) && (!overflowArea.Bounds.Contains(point))))
				return null;

			// Check bars
			PointHitTestResult result = barButtons.HitTest(new PointHitTestParameters(point));
			if (result.Element != null) {
				if (result.Element is NavigationPaneButton)
					return ((NavigationPaneButton)result.Element).NavigationPane;
			}
			else {
				// Check overflow menu
				result = overflowArea.HitTest(new PointHitTestParameters(point));
				if (result.Element != null) {
					if (result.Element is NavigationPaneButton)
						return ((NavigationPaneButton)result.Element).NavigationPane;
				}
			}
				
			return null;
		}

		/// <summary>
		/// Gets or sets the ImageList control used for large pane images.
		/// </summary>
		[Category("Behavior")]
		[Description("The ImageList control used for large pane images.")]
		public ImageList LargeImageList {
			get { return largeImageList; }
			set {
				if (largeImageList == value)
					return;
				largeImageList = value;
				base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
			}
		}

		/// <summary>
		/// Resets the <see cref="LargeImageList" /> property to its default value.
		/// </summary>
		public virtual void ResetLargeImageList() {
			LargeImageList = null;
		}

		/// <summary>
		/// Returns a value indicating whether the <see cref="LargeImageList" /> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		/// <remarks>This member is used at design-time when <see cref="NavigationBar" /> is sited within a form that includes a reference to a NavigationBar that requires serialization.</remarks>
		public virtual bool ShouldSerializeLargeImageList() {
			return (LargeImageList != null);
		}
		
		/// <summary>
		/// Gets or sets the maximum number of bar buttons to display.
		/// </summary>
		[Category("Behavior")]
		[Description("The maximum number of bar buttons to display.")]
		[DefaultValue(5)]
		public int MaximumBarButtonCount {
			get { return maximumBarButtonCount; }
			set {
				if (maximumBarButtonCount == value)
					return;
				
				// Don't allow a negative button count
				value = Math.Max(0, value);
				
				// Set the value
				maximumBarButtonCount = value;

				// Invalidate
				base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
			}
		}

		/// <summary>
		/// Arranges the header and the selected pane at the top, the splitter, the bar buttons and the overflow area at the bottom.
		/// </summary>
		protected override void ArrangeCore() {
			Rectangle bounds = new Rectangle(1, 1, ClientRectangle.Width - 2, ClientRectangle.Height - 2);
			overflowArea.Arrange(new Rectangle(bounds.Left, bounds.Bottom - overflowArea.DesiredSize.Height, bounds.Width, overflowArea.DesiredSize.Height));
			barButtons.Arrange(new Rectangle(bounds.Left, overflowArea.Bounds.Top - barButtons.DesiredSize.Height, bounds.Width, barButtons.DesiredSize.Height));
			splitter.Arrange(new Rectangle(bounds.Left, barButtons.Bounds.Top - splitter.DesiredSize.Height, bounds.Width, splitter.DesiredSize.Height));
			header.Arrange(new Rectangle(bounds.Left, bounds.Top, bounds.Width, header.DesiredSize.Height));
			displayRectangle = Rectangle.FromLTRB(bounds.Left, header.Bounds.Bottom, bounds.Right, Math.Max(header.Bounds.Bottom, splitter.Bounds.Top));
			if (selectedPane != null)
				selectedPane.Bounds = displayRectangle;
		}

		/// <summary>
		/// Constrains the control to the provided size.
		/// </summary>
		/// <param name="availableSize">The size to constrain the control to.</param>
		/// <returns>The desired size within the constraints of the <paramref name="availableSize" /> parameter.</returns>
		protected override Size MeasureCore(Graphics g, Size availableSize) {
			Size size = new Size(ClientRectangle.Width - 2, ClientRectangle.Height - 2);

			// Keep track of renderer values for readability
			int overflowButtonWidth = RendererResolved.NavigationPaneButtonOverflowWidth;
			int paneButtonHeight = RendererResolved.NavigationPaneButtonHeight;

			// Intialize counters
			int itemCounter = 0;
			
			// Measure the header
			header.Measure(g, size);

			// Measure the splitter
			splitter.Measure(g, size);
			
			// Calculate the visible buttons to show
			int freeBarButtonSpace = size.Height - 
				header.DesiredSize.Height - 
				minimumPaneHeight - 
				splitter.DesiredSize.Height - 
				paneButtonHeight;
			int maximumPaneButtonCount = freeBarButtonSpace / paneButtonHeight;
						
			// Configure the visible buttons
			int visibleNavigationPanes = 0;
			for (; visibleNavigationPanes < maximumBarButtonCount && visibleNavigationPanes < maximumPaneButtonCount && itemCounter < navigationPanes.Count; itemCounter ++) {
				NavigationPane navigationPane = navigationPanes[itemCounter];
				
				// Only add if it's active
				if (navigationPane.Active) {
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.Bar);

					// Remove the button from the overflow pane
					if (((ILogicalTreeNode)overflowArea).Children.Contains(navigationPane.GetButton()))
						((ILogicalTreeNode)overflowArea).Children.Remove(navigationPane.GetButton());

					// Add the correct button
					if (((ILogicalTreeNode)barButtons).Children.IndexOf(navigationPane.GetButton()) != visibleNavigationPanes) {

						// Remove the child from the list
						if (((ILogicalTreeNode)barButtons).Children.Contains(navigationPane.GetButton()))
							((ILogicalTreeNode)barButtons).Children.Remove(navigationPane.GetButton());

						((ILogicalTreeNode)barButtons).Children.Insert(visibleNavigationPanes, navigationPane.GetButton());
					barButtons.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.GeneratedChildren);
					}
					
					visibleNavigationPanes ++;
				}
				else {
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.None);
				}
			}

			// Measure the bar buttons
			barButtons.Measure(g, new Size(size.Width, visibleNavigationPanes * paneButtonHeight));

			// Configure the overflow buttons
			int freeOverflowButtonSpace = size.Width - RendererResolved.NavigationBarOverflowMenuButtonWidth;
			int maximumOverflowButtonCount = freeOverflowButtonSpace / overflowButtonWidth;
			int visibleOverflowNavigationPanes = 0;
			for (; visibleOverflowNavigationPanes < maximumOverflowButtonCount && itemCounter < navigationPanes.Count; itemCounter ++) {
				NavigationPane navigationPane = navigationPanes[itemCounter];

				// Only add if it's active
				if (navigationPane.Active) {
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.Overflow);

					// Remove the button from the bar pane
					if (((ILogicalTreeNode)barButtons).Children.Contains(navigationPane.GetButton()))
						((ILogicalTreeNode)barButtons).Children.Remove(navigationPane.GetButton());

					// Add the correct button
					if (((ILogicalTreeNode)overflowArea).Children.IndexOf(navigationPane.GetButton()) != visibleOverflowNavigationPanes) {
					
						// Remove the child from the list
						if (((ILogicalTreeNode)overflowArea).Children.Contains(navigationPane.GetButton()))
							((ILogicalTreeNode)overflowArea).Children.Remove(navigationPane.GetButton());

						((ILogicalTreeNode)overflowArea).Children.Insert(visibleOverflowNavigationPanes, navigationPane.GetButton());
						overflowArea.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.GeneratedChildren);
					}
						
					visibleOverflowNavigationPanes ++;
				}
				else {
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.None);
				}
			}
			
			// Measure the overflow buttons
			overflowArea.Measure(g, size);

			// Move the menu buttons
			for (; itemCounter < navigationPanes.Count; itemCounter ++) {
				NavigationPane navigationPane = navigationPanes[itemCounter];

				// Only add if it's active
				if (navigationPane.Active) {
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.Menu);

					// Remove the button from the bar and overflow panes
					if (((ILogicalTreeNode)barButtons).Children.Contains(navigationPane.GetButton()))
						((ILogicalTreeNode)barButtons).Children.Remove(navigationPane.GetButton());
					if (((ILogicalTreeNode)overflowArea).Children.Contains(navigationPane.GetButton()))
						((ILogicalTreeNode)overflowArea).Children.Remove(navigationPane.GetButton());
				}
				else
					navigationPane.SetButtonLocation(NavigationPaneButtonLocation.None);
			}
			
			// Return the available size
			return availableSize;
		}

		/// <summary>
		/// Fires the <see cref="ContextMenuRequested" /> event.
		/// </summary>
		/// <param name="e">An <b>EventArgs</b> that contains the event data.</param>
		protected virtual void OnContextMenuRequested(NavigationBarContextMenuEventArgs e) {
			if (ContextMenuRequested != null)
				ContextMenuRequested(this, e);
		}

		/// <summary>
		/// Raises the MouseLeave event.
		/// </summary>
		/// <param name="e">An EventArgs that contains data related to this event.</param>
		protected override void OnMouseLeave(System.EventArgs e) {
			// Turn off the tool tip
			if (toolTip.Active) {
				currentToolTip = null;
				toolTip.Active = false;
			}

			base.OnMouseLeave(e);
		}

		/// <summary>
		/// Raises the MouseMove event.
		/// </summary>
		/// <param name="e">A MouseEventArgs that contains the event data.</param>
		protected override void OnMouseMove(System.Windows.Forms.MouseEventArgs e) {
			// Change the tool tip to the appropriate hint
			if (e.Button != MouseButtons.None) {
				toolTip.Active = false;
				currentToolTip = null;
			}
			else if (toolTip.Active) {
				IUIElement hitTestToolTipElement = overflowArea.HitTest(new PointHitTestParameters(new Point(e.X, e.Y))).Element;
				if (hitTestToolTipElement != null) {
					if (hitTestToolTipElement != currentToolTip) {
						if (hitTestToolTipElement is NavigationBarOverflowMenuButton) {
							currentToolTip = hitTestToolTipElement;
							toolTip.SetToolTip(this, AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒸᓟᓎᓛᓏᓕᓘᓠᒶᓎᓗᓞᒫᓞᓝᓝᓘᓗᓈᒽᓘᓘᓕᒽᓒᓙᒽᓎᓡᓝ")));
						}
						else if (hitTestToolTipElement is NavigationPaneButton) {
							NavigationPane toolTipNavigationPane = ((NavigationPaneButton)hitTestToolTipElement).NavigationPane;
							if (toolTipNavigationPane.Text != null) {
								currentToolTip = hitTestToolTipElement;
								toolTip.SetToolTip(this, toolTipNavigationPane.Text);
							}
							else {
								currentToolTip = null;
								toolTip.Active = false;
							}
						}
					}
				}
				else {
					currentToolTip = null;
					toolTip.Active = false;
				}
			}
			else {
				// don't do any hit testing at design time
				if ( !DesignMode ) { 
					currentToolTip = null;
					IUIElement hitTestToolTipElement = overflowArea.HitTest(new PointHitTestParameters(new Point(e.X, e.Y))).Element;
					if (hitTestToolTipElement != null) {
						if (hitTestToolTipElement is NavigationBarOverflowMenuButton) {
							toolTip.SetToolTip(this, AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᓈᒸᓟᓎᓛᓏᓕᓘᓠᒶᓎᓗᓞᒫᓞᓝᓝᓘᓗᓈᒽᓘᓘᓕᒽᓒᓙᒽᓎᓡᓝ")));
							currentToolTip = hitTestToolTipElement;
							toolTip.Active = true;
						}
						else if (hitTestToolTipElement is NavigationPaneButton) {
							NavigationPane toolTipNavigationPane = ((NavigationPaneButton)hitTestToolTipElement).NavigationPane;
							if (toolTipNavigationPane.Text != null) {
								toolTip.SetToolTip(this, toolTipNavigationPane.Text);
								currentToolTip = hitTestToolTipElement;
								toolTip.Active = true;
							}
						}
					}
				}
			}

			base.OnMouseMove(e);
		}

		/// <summary>
		/// Performs custom rendering in the Paint event.
		/// </summary>
		/// <param name="e">A PaintEventArgs that contains the event data.</param>
		protected override void OnRender(PaintEventArgs e) {
			RendererResolved.DrawNavigationBarBackground(e, ClientRectangle, this);
		}
		
		/// <summary>
		/// Fires the <see cref="SelectionChanged" /> event.
		/// </summary>
		/// <param name="e">An <b>EventArgs</b> that contains the event data.</param>
		protected virtual void OnSelectionChanged(EventArgs e) {
			if (SelectionChanged != null)
				SelectionChanged(this, e);
		}

		/// <summary>
		/// Fires the <see cref="SelectionChanging" /> event.
		/// </summary>
		/// <param name="e">An <b>EventArgs</b> that contains the event data.</param>
		protected virtual void OnSelectionChanging(NavigationPaneCancelEventArgs e) {
			if (SelectionChanging != null)
				SelectionChanging(this, e);
		}

		/// <summary>
		/// Gets the collection of child panes.
		/// </summary>
		[Category("Behavior")]
		[Description("The collection of child panes.")]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NavigationPaneCollection Panes {
			get { return navigationPanes; }
		}

		/// <summary>
		/// Gets or sets the control-specific INavigationBarRenderer used to render the control.
		/// </summary>
		[Category("Appearance")]
		[Description("The control-specific INavigationBarRenderer used to render the control.")]
		[DefaultValue(null)]
		public INavigationBarRenderer Renderer {
			get { return renderer; }
			set {
				if (renderer == value)
					return;
				if (renderer != null)
					renderer.PropertyChanged -= new EventHandler(this.OnRenderer_PropertyChanged);
				renderer = value;
				if (renderer != null)
					ConnectRendererPropertyChangedEvent(false);
				if (renderer != null)
					renderer.PropertyChanged += new EventHandler(this.OnRenderer_PropertyChanged);
				base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
			}
		}

		/// <summary>
		/// Gets the resolved INavigationBarRenderer used to render the control (this will return the globally configured <see cref="INavigationBarRenderer" /> if the <see cref="Renderer" /> property is not set).
		/// </summary>
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		[Browsable(false)]
		public INavigationBarRenderer RendererResolved {
			get {
				if (renderer != null)
					return renderer;
				else {
					lock (this) {
					    // This code will look to the static UIRendererManager class for the global renderer
						if (!isRendererPropertyChangedConnected)
							ConnectRendererPropertyChangedEvent(true);
						return (INavigationBarRenderer)UIRendererManager.GetRendererData(typeof(INavigationBarRenderer)).Renderer;
					}
				}
			}
		}

		/// <summary>
		/// Gets or sets the index of the selected navigation pane.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public int SelectedIndex {
			get {
				if (selectedPane == null)
					return -1;
				return navigationPanes.IndexOf(selectedPane);
			}
			set {
				if ((value < 0) || (value >= navigationPanes.Count))
					SetSelectedPane(null, false, false);
				else
					SetSelectedPane(navigationPanes[value], false, false);
			}
		}

		/// <summary>
		/// Gets or sets the selected pane.
		/// </summary>
		[Browsable(false)]
		[DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)]
		public NavigationPane SelectedPane {
			get { return selectedPane; }
			set { SetSelectedPane(value, false, false); }
		}

		/// <summary>
		/// Shows the control's "about" form.
		/// </summary>
		public void ShowAboutForm() {
			AssemblyInfo.Instance.ShowLicenseForm(this.license);
		}
		
		/// <summary>
		/// Shows the NavigationBar options form.
		/// </summary>
		/// <param name="ownerForm">The owner form.</param>
		public void ShowNavigationBarOptionsForm(Form ownerForm) {
			NavigationPaneOrderForm formNavigationBarOptions = new NavigationPaneOrderForm(this);
			if (formNavigationBarOptions.ShowDialog(this) == DialogResult.OK) {
				NavigationPane currentNavigationPane = SelectedPane;
				
				// Remove child controls
				int originalNavigationPaneCount = navigationPanes.Count;
				navigationPanes.Clear();
				
				// Set indexes
				for (int counter = 0; counter < originalNavigationPaneCount; counter++)
					navigationPanes.Add(formNavigationBarOptions.GetPaneAt(counter));

				// Update selection
				SetSelectedPane(currentNavigationPane, true, false);
			}
			formNavigationBarOptions.Dispose();
		}
		
		/// <summary>
		/// Gets or sets the ImageList control used for small pane images.
		/// </summary>
		[Category("Behavior")]
		[Description("The ImageList control used for small pane images.")]
		public ImageList SmallImageList {
			get { return smallImageList; }
			set {
				if (smallImageList == value)
					return;
				smallImageList = value;
				base.Invalidate(InvalidationLevels.Default, InvalidationTypes.Property | InvalidationTypes.Activation);
			}
		}

		/// <summary>
		/// Resets the <see cref="SmallImageList" /> property to its default value.
		/// </summary>
		public virtual void ResetSmallImageList() {
			SmallImageList = null;
		}

		/// <summary>
		/// Returns a value indicating whether the <see cref="SmallImageList" /> property should be serialized.
		/// </summary>
		/// <returns>true if the property should be serialized; otherwise, false.</returns>
		/// <remarks>This member is used at design-time when <see cref="NavigationBar" /> is sited within a form that includes a reference to a NavigationBar that requires serialization.</remarks>
		public virtual bool ShouldSerializeSmallImageList() {
			return (SmallImageList != null);
		}

	}
}
