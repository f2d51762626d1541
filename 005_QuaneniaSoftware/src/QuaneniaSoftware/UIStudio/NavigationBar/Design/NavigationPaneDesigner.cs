namespace QuaneniaSoftware.UIStudio.NavigationBar.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Windows.Forms;
	using System.Windows.Forms.Design;

	using QuaneniaSoftware.WinUICore.Design;

	/// <summary>
	/// Provides design-time support for the <see cref="NavigationPane"/> control.
	/// </summary>
	public class NavigationPaneDesigner : QuaneniaParentControlDesignerBase {

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		public NavigationPaneDesigner() {
		}

		/// <summary>
		/// Makes the pane the selected pane of its bar when it is selected in the designer.
		/// </summary>
		private void OnSelectionChanged(object sender, EventArgs e) {
			if (this.IsSelected && this.NavigationPane.NavigationBar != null)
				this.NavigationPane.NavigationBar.SetSelectedPane(this.NavigationPane, true, false);
		}

		/// <summary>
		/// Shows the about form.
		/// </summary>
		private void OnAboutVerb(object sender, EventArgs e) {
			this.NavigationPane.NavigationBar.ShowAboutForm();
		}

		/// <summary>
		/// Removes the pane after confirmation and selects its bar.
		/// </summary>
		private void OnRemovePaneVerb(object sender, EventArgs e) {
			if (this.NavigationPane.NavigationBar != null) {
				if (MessageBox.Show(StringShifter.ShiftCharacters("ᒭᓘᒉᓢᓘᓞᒉᓠᓊᓗᓝᒉᓝᓘᒉᓛᓎᓖᓘᓟᓎᒉᓝᓑᓒᓜᒉᓙᓊᓗᓎᒨ"), StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛ"), MessageBoxButtons.YesNo) == DialogResult.No)
					return;

				NavigationBar navigationBar = this.NavigationPane.NavigationBar;
				this.NavigationPane.NavigationBar.Panes.Remove(this.NavigationPane);
				if (this.DesignerHost != null)
					this.DesignerHost.DestroyComponent(this.NavigationPane);
				this.SetSelection(navigationBar);
			}
		}

		/// <summary>
		/// Gets whether the pane can be parented to the specified designer.
		/// </summary>
		/// <param name="parentDesigner">The designer of the parent.</param>
		/// <returns><c>true</c> if the parent is a <see cref="NavigationBar"/>; otherwise, <c>false</c>.</returns>
		public override bool CanBeParentedTo(IDesigner parentDesigner) {
			return parentDesigner is NavigationBarDesigner;
		}

		/// <summary>
		/// Releases the resources used by the designer.
		/// </summary>
		/// <param name="disposing">Whether managed resources should be released.</param>
		protected override void Dispose(bool disposing) {
			if (disposing)
				this.SelectionService.SelectionChanged -= new EventHandler(this.OnSelectionChanged);
			base.Dispose(disposing);
		}

		/// <summary>
		/// Initializes the designer with the specified component.
		/// </summary>
		/// <param name="component">The component to design.</param>
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			this.SelectionService.SelectionChanged += new EventHandler(this.OnSelectionChanged);
		}

		/// <summary>
		/// Initializes the designer verbs.
		/// </summary>
		protected override void InitializeVerbs() {
			if (this.NavigationPane.NavigationBar != null) {
				this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒻᓎᓖᓘᓟᓎᒉᒹᓊᓗᓎ"), new EventHandler(this.OnRemovePaneVerb)));
				this.Verbs.Add(new DesignerVerb(StringShifter.ShiftCharacters("ᒪᓋᓘᓞᓝᒗᒗᒗ"), new EventHandler(this.OnAboutVerb)));
			}
		}

		/// <summary>
		/// Gets the <see cref="NavigationPane"/> being designed.
		/// </summary>
		public NavigationPane NavigationPane {
			get {
				return this.Component as NavigationPane;
			}
		}

		/// <summary>
		/// Gets the selection rules; the pane can be neither moved nor sized.
		/// </summary>
		public override SelectionRules SelectionRules {
			get {
				return SelectionRules.Visible;
			}
		}
	}
}
