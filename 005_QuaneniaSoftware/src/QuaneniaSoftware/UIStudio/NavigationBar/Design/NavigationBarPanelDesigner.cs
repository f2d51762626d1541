namespace QuaneniaSoftware.UIStudio.NavigationBar.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;

	using QuaneniaSoftware.WinUICore.Design;

	/// <summary>
	/// Provides design-time support for the <see cref="NavigationBarPanel"/> control.
	/// </summary>
	public class NavigationBarPanelDesigner : QuaneniaParentControlDesignerBase {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public NavigationBarPanelDesigner() {
		}

		/// <summary>
		/// Refreshes the renderer of the control once the designer host has loaded.
		/// </summary>
		private void OnDesignerHostLoadComplete(object sender, EventArgs e) {
			this.DesignerHost.LoadComplete -= new EventHandler(this.OnDesignerHostLoadComplete);
			this.NavigationBarPanel.RefreshRenderer();
		}

		/// <summary>
		/// Shows the about form.
		/// </summary>
		private void OnAboutVerb(object sender, EventArgs e) {
			this.NavigationBarPanel.ShowAboutForm();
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
			this.NavigationBarPanel.RefreshRenderer();
		}

		/// <summary>
		/// Initializes the designer verbs.
		/// </summary>
		protected override void InitializeVerbs() {
			this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒪᓋᓘᓞᓝᒗᒗᒗ"), new EventHandler(this.OnAboutVerb)));
		}

		/// <summary>
		/// Gets the <see cref="NavigationBarPanel"/> being designed.
		/// </summary>
		public NavigationBarPanel NavigationBarPanel {
			get {
				return this.Component as NavigationBarPanel;
			}
		}
	}
}
