namespace QuaneniaSoftware.UIStudio.NavigationBar.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Drawing;
	using System.Windows.Forms;

	using QuaneniaSoftware.WinUICore;
	using QuaneniaSoftware.WinUICore.Design;

	/// <summary>
	/// Provides design-time support for the <see cref="NavigationBar"/> control.
	/// </summary>
	public class NavigationBarDesigner : QuaneniaParentControlDesignerBase {
		private bool isPaintingAdornments;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public NavigationBarDesigner() {
		}

		/// <summary>
		/// Completes the initialization of the control once the designer host has loaded.
		/// </summary>
		private void OnDesignerHostLoadComplete(object sender, EventArgs e) {
			this.DesignerHost.LoadComplete -= new EventHandler(this.OnDesignerHostLoadComplete);
			this.NavigationBar.CompleteInitialization();
		}

		/// <summary>
		/// Shows the about form.
		/// </summary>
		private void OnAboutVerb(object sender, EventArgs e) {
			this.NavigationBar.ShowAboutForm();
		}

		/// <summary>
		/// Adds a new pane and selects it.
		/// </summary>
		private void OnAddPaneVerb(object sender, EventArgs e) {
			NavigationPane pane = (NavigationPane)this.CreateComponent(typeof(NavigationPane));
			this.NavigationBar.Panes.Add(pane);
			this.NavigationBar.SetSelectedPane(pane, true, true);
		}

		/// <summary>
		/// Assigns an Office 2003 renderer to the control.
		/// </summary>
		private void OnSelectOffice2003RendererVerb(object sender, EventArgs e) {
			TypeDescriptor.GetProperties(this.NavigationBar)[StringShifter.ShiftCharacters("ᒻᓎᓗᓍᓎᓛᓎᓛ")].SetValue(this.NavigationBar, new Office2003NavigationBarRenderer());
		}

		/// <summary>
		/// Shows one bar button fewer.
		/// </summary>
		private void OnShowFewerButtonsVerb(object sender, EventArgs e) {
			if (this.NavigationBar.CanShowFewerBarButtons)
				TypeDescriptor.GetProperties(this.NavigationBar)["MaximumBarButtonCount"].SetValue(this.NavigationBar, this.NavigationBar.MaximumBarButtonCount - 1);
		}

		/// <summary>
		/// Shows one bar button more.
		/// </summary>
		private void OnShowMoreButtonsVerb(object sender, EventArgs e) {
			if (this.NavigationBar.CanShowMoreBarButtons)
				TypeDescriptor.GetProperties(this.NavigationBar)["MaximumBarButtonCount"].SetValue(this.NavigationBar, this.NavigationBar.MaximumBarButtonCount + 1);
		}

		/// <summary>
		/// Gets whether the specified control can be parented to the control.
		/// </summary>
		/// <param name="control">The control to check.</param>
		/// <returns><c>true</c> if the control is a <see cref="NavigationPane"/>; otherwise, <c>false</c>.</returns>
		public override bool CanParent(Control control) {
			return control is NavigationPane;
		}

		/// <summary>
		/// Gets whether a grid is drawn; never while adornments are painted.
		/// </summary>
		protected override bool DrawGrid {
			get {
				if (this.isPaintingAdornments)
					return false;
				return base.DrawGrid;
			}
		}

		/// <summary>
		/// Gets whether a mouse click at the specified point is handled by the control.
		/// </summary>
		/// <param name="point">The point in screen coordinates.</param>
		/// <returns><c>true</c> if the control handles the click; otherwise, <c>false</c>.</returns>
		protected override bool GetHitTest(Point point) {
			bool isSelected = this.SelectionService.PrimarySelection == this.NavigationBar;
			if (!isSelected && this.SelectionService.PrimarySelection is NavigationPane)
				isSelected = ((NavigationPane)this.SelectionService.PrimarySelection).NavigationBar == this.NavigationBar;

			PointHitTestResult result = ((IUIElement)this.NavigationBar).HitTestRecursive(new PointHitTestParameters(this.NavigationBar.PointToClient(point)));
			if (isSelected && result.Element is NavigationPaneButton)
				return true;
			if (isSelected && result.Element is NavigationBarOverflowMenuButton)
				return true;
			return false;
		}

		/// <summary>
		/// Initializes the designer with the specified component.
		/// </summary>
		/// <param name="component">The component to design.</param>
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			if (this.DesignerHost.Loading) {
				this.DesignerHost.LoadComplete += new EventHandler(this.OnDesignerHostLoadComplete);
				return;
			}
			this.NavigationBar.CompleteInitialization();
		}

		/// <summary>
		/// Initializes the designer verbs.
		/// </summary>
		protected override void InitializeVerbs() {
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒪᓍᓍᒉᒹᓊᓗᓎ"), new EventHandler(this.OnAddPaneVerb)));
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒼᓑᓘᓠᒉᒶᓘᓛᓎᒉᒫᓞᓝᓝᓘᓗᓜ"), new EventHandler(this.OnShowMoreButtonsVerb)));
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒼᓑᓘᓠᒉᒯᓎᓠᓎᓛᒉᒫᓞᓝᓝᓘᓗᓜ"), new EventHandler(this.OnShowFewerButtonsVerb)));
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒼᓎᓕᓎᓌᓝᒉᒬᓘᓗᓝᓛᓘᓕᒖᒼᓙᓎᓌᓒᓏᓒᓌᒉᒻᓎᓗᓍᓎᓛᓎᓛ"), new EventHandler(this.OnSelectOffice2003RendererVerb)));
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒪᓋᓘᓞᓝᒗᒗᒗ"), new EventHandler(this.OnAboutVerb)));
		}

		/// <summary>
		/// Gets the <see cref="NavigationBar"/> being designed.
		/// </summary>
		public NavigationBar NavigationBar {
			get {
				return this.Component as NavigationBar;
			}
		}

		/// <summary>
		/// Prevents dropping onto the control.
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnDragOver(DragEventArgs e) {
			e.Effect = DragDropEffects.None;
		}

		/// <summary>
		/// Paints the adornments without drawing a grid.
		/// </summary>
		/// <param name="e">The event arguments.</param>
		protected override void OnPaintAdornments(PaintEventArgs e) {
			try {
				this.isPaintingAdornments = true;
				base.OnPaintAdornments(e);
			}
			finally {
				this.isPaintingAdornments = false;
			}
		}
	}
}
