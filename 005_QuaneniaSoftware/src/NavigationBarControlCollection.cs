using System;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;

internal class NavigationBarControlCollection : Control.ControlCollection {

	private NavigationBar navigationBar;

	internal NavigationBarControlCollection(NavigationBar navigationBar) : base(navigationBar) {
		this.navigationBar = navigationBar;
	}

	internal void AddItemCore(Control value) {
		base.Add(value);
	}

	internal void RemoveItemCore(Control value) {
		base.Remove(value);
	}

	/// <summary>
	/// Adds a control to the collection.
	/// </summary>
	/// <param name="value">The control to add.</param>
	public override void Add(Control value) {		
		// Ensure the value is a pane
		if (!(value is NavigationPane))
			throw new ArgumentException(StringShifter.ShiftCharacters("ᒸᓗᓕᓢᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒹᓊᓗᓎᒉᓌᓘᓗᓝᓛᓘᓕᓜᒉᓖᓊᓢᒉᓋᓎᒉᓊᓍᓍᓎᓍᒉᓝᓘᒉᓝᓑᓎᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒗ"));
		
		// Hide the control
		NavigationPane pane = (NavigationPane)value;
		pane.Visible = false;

		// Add control
		this.AddItemCore(value);
		
		// Add to the panes collection
		navigationBar.Panes.TrackPane(pane);
		
		// Invalidate
		navigationBar.Invalidate(InvalidationLevels.Layout, InvalidationTypes.HitTestVisible | InvalidationTypes.Render);
		
		// Select the pane if there is no selected pane
		if (navigationBar.SelectedPane == null)
			navigationBar.SetSelectedPane(pane, false, false);
	}

	/// <summary>
	/// Returns the owner.
	/// </summary>
	public NavigationBar GetNavigationBar() {
		return this.navigationBar;
	}

	/// <summary>
	/// Removes a control from the collection.
	/// </summary>
	/// <param name="value">The control to remove.</param>
	public override void Remove(Control value) {		
		// Ensure the value is a pane
		if (!(value is NavigationPane))
			throw new ArgumentException(StringShifter.ShiftCharacters("ᒸᓗᓕᓢᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒹᓊᓗᓎᒉᓌᓘᓗᓝᓛᓘᓕᓜᒉᓖᓊᓢᒉᓋᓎᒉᓛᓎᓖᓘᓟᓎᓍᒉᓏᓛᓘᓖᒉᓝᓑᓎᒉᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒗ"));
		
		NavigationPane pane = (NavigationPane)value;

		// Remove the value
		navigationBar.RemovePaneFromChildren(pane);
		
		// Get the index of the pane before removing it
		int paneIndex = this.IndexOf(pane);

		this.RemoveItemCore(value);
		
		// Remove from the panes collection
		navigationBar.Panes.UntrackPane(pane);
		
		// Invalidate
		navigationBar.Invalidate(InvalidationLevels.Layout, InvalidationTypes.HitTestVisible | InvalidationTypes.Render);
		
		// If it's the current selected pane, try to select another pane
		if (navigationBar.SelectedPane == pane) {
			
			if (paneIndex > 0)
				navigationBar.SetSelectedPane(navigationBar.Panes[paneIndex - 1], true, false);
			
			else if (paneIndex < this.Count)
				navigationBar.SetSelectedPane(navigationBar.Panes[paneIndex], true, false);
			
			else
				navigationBar.SetSelectedPane(null, true, false);

		}
	}

}
