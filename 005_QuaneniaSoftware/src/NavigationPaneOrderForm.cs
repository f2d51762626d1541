/*
 * Lets the user reorder a navigation bar's panes and choose which are active, using a checked list
 * whose item order is the pane order and whose check marks are each pane's Active value. The
 * constructor builds the controls, fills the list from the bar and sets localized texts. Move Up
 * and Move Down swap the selected item with a neighbour, and Reset rebuilds the list from each
 * pane's defaults. Nothing is written to the bar until GetPaneAt is called.
 */
using System;
using System.Collections;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.Products.UIStudio.NavigationBar;
using QuaneniaSoftware.UIStudio.NavigationBar;

internal class NavigationPaneOrderForm : System.Windows.Forms.Form {

	private Label lblPanes;
	private CheckedListBox dlbPanes;
	private Button btnOK;
	private Button btnCancel;
	private Button btnMoveDown;
	private Button btnReset;
	private Button btnMoveUp;

	private NavigationBar navigationBar;

	private Container components = null;

	/// <summary>
	/// Creates a new NavigationPaneOrderForm instance.
	/// </summary>
	/// <param name="navigationBar">The NavigationBar being modified.</param>
	public NavigationPaneOrderForm(NavigationBar navigationBar) {
		this.InitializeComponent();
		
		this.navigationBar = navigationBar;

		// This call needs both the list created by InitializeComponent and the navigationBar field
		// assigned just above.
		this.LoadList();

		this.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖᓈᒽᓎᓡᓝ"));
		this.lblPanes.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖᓈᒭᓒᓜᓙᓕᓊᓢᒫᓞᓝᓝᓘᓗᓜᒵᓊᓋᓎᓕᓈᒽᓎᓡᓝ"));
		this.btnOK.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒰᓎᓗᓎᓛᓊᓕᓈᒸᓔᒫᓞᓝᓝᓘᓗᓈᒽᓎᓡᓝ"));
		this.btnCancel.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒰᓎᓗᓎᓛᓊᓕᓈᒬᓊᓗᓌᓎᓕᒫᓞᓝᓝᓘᓗᓈᒽᓎᓡᓝ"));
		this.btnMoveUp.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖᓈᒶᓘᓟᓎᒾᓙᒫᓞᓝᓝᓘᓗᓈᒽᓎᓡᓝ"));
		this.btnMoveDown.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖᓈᒶᓘᓟᓎᒭᓘᓠᓗᒫᓞᓝᓝᓘᓗᓈᒽᓎᓡᓝ"));
		this.btnReset.Text = AssemblyInfo.Instance.Resources.GetString(StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖᓈᒻᓎᓜᓎᓝᒫᓞᓝᓝᓘᓗᓈᒽᓎᓡᓝ"));
	}

	#region InitializeComponent

	private void InitializeComponent() {
		this.lblPanes = new System.Windows.Forms.Label();
		this.dlbPanes = new System.Windows.Forms.CheckedListBox();
		this.btnOK = new System.Windows.Forms.Button();
		this.btnCancel = new System.Windows.Forms.Button();
		this.btnMoveDown = new System.Windows.Forms.Button();
		this.btnMoveUp = new System.Windows.Forms.Button();
		this.btnReset = new System.Windows.Forms.Button();
		this.SuspendLayout();
		// 
		// lblPanes
		// 
		this.lblPanes.AutoSize = true;
		this.lblPanes.Location = new System.Drawing.Point(8, 12);
		this.lblPanes.Name = StringShifter.ShiftCharacters("ᓍᓒᓜᓙᓕᓊᓢᒫᓞᓝᓝᓘᓗᓜᒵᓊᓋᓎᓕ");
		this.lblPanes.Size = new System.Drawing.Size(144, 13);
		this.lblPanes.TabIndex = 0;
		this.lblPanes.Text = StringShifter.ShiftCharacters("ᒭᓒᓜᓙᓕᓊᓢᒉᒏᓋᓞᓝᓝᓘᓗᓜᒉᓒᓗᒉᓝᓑᓒᓜᒉᓘᓛᓍᓎᓛ");
		// 
		// dlbPanes
		// 
		this.dlbPanes.Anchor = ((System.Windows.Forms.AnchorStyles)(((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Left) 
					| System.Windows.Forms.AnchorStyles.Right)));
		this.dlbPanes.DisplayMember = StringShifter.ShiftCharacters("ᒽᓎᓡᓝ");
		this.dlbPanes.Location = new System.Drawing.Point(24, 32);
		this.dlbPanes.Name = StringShifter.ShiftCharacters("ᓋᓞᓝᓝᓘᓗᓜᒬᓑᓎᓌᓔᓎᓍᒵᓒᓜᓝᒫᓘᓡ");
		this.dlbPanes.Size = new System.Drawing.Size(208, 124);
		this.dlbPanes.TabIndex = 1;
		this.dlbPanes.SelectedIndexChanged += new System.EventHandler(this.dlbPanes_SelectedIndexChanged);
		// 
		// btnOK
		// 
		this.btnOK.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
		this.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK;
		this.btnOK.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnOK.Location = new System.Drawing.Point(157, 170);
		this.btnOK.Name = StringShifter.ShiftCharacters("ᓘᓔᒫᓞᓝᓝᓘᓗ");
		this.btnOK.TabIndex = 5;
		this.btnOK.Text = StringShifter.ShiftCharacters("ᒸᒴ");
		// 
		// btnCancel
		// 
		this.btnCancel.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Bottom | System.Windows.Forms.AnchorStyles.Right)));
		this.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel;
		this.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnCancel.Location = new System.Drawing.Point(240, 170);
		this.btnCancel.Name = StringShifter.ShiftCharacters("ᓌᓊᓗᓌᓎᓕᒫᓞᓝᓝᓘᓗ");
		this.btnCancel.TabIndex = 7;
		this.btnCancel.Text = StringShifter.ShiftCharacters("ᒬᓊᓗᓌᓎᓕ");
		// 
		// btnMoveDown
		// 
		this.btnMoveDown.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
		this.btnMoveDown.Enabled = false;
		this.btnMoveDown.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnMoveDown.Location = new System.Drawing.Point(240, 64);
		this.btnMoveDown.Name = StringShifter.ShiftCharacters("ᓖᓘᓟᓎᒭᓘᓠᓗᒫᓞᓝᓝᓘᓗ");
		this.btnMoveDown.TabIndex = 3;
		this.btnMoveDown.Text = StringShifter.ShiftCharacters("ᒶᓘᓟᓎᒉᒏᒭᓘᓠᓗ");
		this.btnMoveDown.Click += new System.EventHandler(this.btnMoveDown_Click);
		// 
		// btnMoveUp
		// 
		this.btnMoveUp.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
		this.btnMoveUp.Enabled = false;
		this.btnMoveUp.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnMoveUp.Location = new System.Drawing.Point(240, 32);
		this.btnMoveUp.Name = StringShifter.ShiftCharacters("ᓖᓘᓟᓎᒾᓙᒫᓞᓝᓝᓘᓗ");
		this.btnMoveUp.TabIndex = 2;
		this.btnMoveUp.Text = StringShifter.ShiftCharacters("ᒶᓘᓟᓎᒉᒏᒾᓙ");
		this.btnMoveUp.Click += new System.EventHandler(this.btnMoveUp_Click);
		// 
		// btnReset
		// 
		this.btnReset.Anchor = ((System.Windows.Forms.AnchorStyles)((System.Windows.Forms.AnchorStyles.Top | System.Windows.Forms.AnchorStyles.Right)));
		this.btnReset.FlatStyle = System.Windows.Forms.FlatStyle.System;
		this.btnReset.Location = new System.Drawing.Point(240, 112);
		this.btnReset.Name = StringShifter.ShiftCharacters("ᓛᓎᓜᓎᓝᒫᓞᓝᓝᓘᓗ");
		this.btnReset.TabIndex = 4;
		this.btnReset.Text = StringShifter.ShiftCharacters("ᒏᒻᓎᓜᓎᓝ");
		this.btnReset.Click += new System.EventHandler(this.btnReset_Click);
		// 
		// NavigationPaneOrderForm
		// 
		this.AcceptButton = this.btnOK;
		this.AutoScaleBaseSize = new System.Drawing.Size(5, 13);
		this.CancelButton = this.btnCancel;
		this.ClientSize = new System.Drawing.Size(322, 200);
		this.Controls.AddRange(new System.Windows.Forms.Control[] {
																	  this.btnReset,
																	  this.btnMoveDown,
																	  this.btnMoveUp,
																	  this.btnCancel,
																	  this.btnOK,
																	  this.dlbPanes,
																	  this.lblPanes});
		this.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog;
		this.MaximizeBox = false;
		this.MinimizeBox = false;
		this.Name = StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒫᓊᓛᒸᓙᓝᓒᓘᓗᓜᒯᓘᓛᓖ");
		this.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent;
		this.Text = StringShifter.ShiftCharacters("ᒷᓊᓟᓒᓐᓊᓝᓒᓘᓗᒉᒫᓊᓛᒉᒸᓙᓝᓒᓘᓗᓜ");
		this.ResumeLayout(false);

	}

	#endregion

	#region Custom Code

	private void btnMoveUp_Click(object sender, System.EventArgs e) {
		if (dlbPanes.SelectedIndex == -1)
			return;	// Nothing is selected
		
		// Save the item and its check state
		int index = dlbPanes.SelectedIndex;
		NavigationPane item = (NavigationPane)dlbPanes.SelectedItem;
		// The check state is saved by index because RemoveAt drops it along with the item.
		bool isChecked = dlbPanes.CheckedIndices.Contains(index);
		
		// Remove the item and insert it one position up
		dlbPanes.Items.RemoveAt(index);
		// index - 1 is in range only because Move Up is enabled solely for SelectedIndex > 0; the
		// guard above covers only -1.
		dlbPanes.Items.Insert(index - 1, item);

		// Re-check the item
		dlbPanes.SetItemChecked(index - 1, isChecked);
		
		// Reselect in the list (removing focus)
		dlbPanes.SelectedIndex = index - 1;
	}

	private void btnMoveDown_Click(object sender, System.EventArgs e) {
		if (dlbPanes.SelectedIndex == -1)
			return;	// Nothing is selected
		
		// Save the item and its check state
		int index = dlbPanes.SelectedIndex;
		NavigationPane item = (NavigationPane)dlbPanes.SelectedItem;
		// As in Move Up, the check state is captured before the item is removed.
		bool isChecked = dlbPanes.CheckedIndices.Contains(index);
		
		// Remove the item and insert it one position down
		dlbPanes.Items.RemoveAt(index);
		// Move Down is enabled only when SelectedIndex < Count - 1, so index + 1 stays in range
		// after removal.
		dlbPanes.Items.Insert (index + 1, item);
		
		// Re-check the item
		dlbPanes.SetItemChecked(index + 1, isChecked);
		
		// Reselect in the list (removing focus)
		dlbPanes.SelectedIndex = index + 1;
	}

	private void dlbPanes_SelectedIndexChanged(object sender, System.EventArgs e) {
		// With three items, index 0 enables only Down, index 2 enables only Up, and index 1
		// enables both.
		btnMoveDown.Enabled = (dlbPanes.SelectedIndex != -1) && (dlbPanes.SelectedIndex < (dlbPanes.Items.Count - 1));
		btnMoveUp.Enabled = (dlbPanes.SelectedIndex != -1) && (dlbPanes.SelectedIndex > 0);
	}

	private void btnReset_Click(object sender, System.EventArgs e) {
		// Sort the items
		ArrayList panes = new ArrayList();
		// Copying into a new list lets Sort reorder the dialog without touching the bar's own
		// Panes collection.
		panes.AddRange(this.navigationBar.Panes);
		// ArrayList.Sort is not stable, so panes with equal DefaultSortOrder may come out in any
		// relative order.
		panes.Sort(new NavigationPaneSortOrderComparer() );

		// Clear the list
		dlbPanes.Items.Clear();

		// Add the items
		dlbPanes.Items.AddRange(panes.ToArray());

		// Check the default items
		for (int i=0;i<dlbPanes.Items.Count;i++) {
			dlbPanes.SetItemChecked(i, ((NavigationPane)dlbPanes.Items[i]).DefaultActive);
		}
	}

	/// <summary>
	/// Setting SelectedIndex at the end also raises SelectedIndexChanged, which sets the initial
	/// enabled state of the move buttons.
	/// </summary>
	private void LoadList() {
		// Clear the list
		dlbPanes.Items.Clear();

		// Add the items
		foreach (NavigationPane pane in this.navigationBar.Panes) {
			// The checked flag mirrors pane.Active, so unchecked items are the inactive panes.
			dlbPanes.Items.Add(pane, pane.Active);
		}

		// Select the current pane
		if (dlbPanes.Items.Count > 0)
			dlbPanes.SelectedIndex = this.navigationBar.SelectedIndex;
	}
	
	/// <summary>
	/// Returns the NavigationPane at the specified index.
	/// </summary>
	/// <param name="index">The index of the NavigationPane to return.</param>
	/// <returns>The NavigationPane at the specified index.</returns>
	public NavigationPane GetPaneAt(int index) {
		// Calling this has a side effect: it writes the item's check state into pane.Active, which
		// invalidates the bar when the value changes.
		NavigationPane pane = (NavigationPane)dlbPanes.Items[index];
		pane.Active = dlbPanes.CheckedIndices.Contains(index);
		return pane;
	}
	
	private class NavigationPaneSortOrderComparer : IComparer {
		
		public int Compare(object x, object y) {
			NavigationPane a = (NavigationPane)x;
			NavigationPane b = (NavigationPane)y;

			// Ascending order, so a pane with DefaultSortOrder 1 is listed before one with 5.
			return a.DefaultSortOrder.CompareTo(b.DefaultSortOrder);
		}
		
	}	
	
	#endregion

	#region Dispose method of Component
	protected override void Dispose( bool disposing ) {
		if( disposing ) {
			if(components != null) {
				components.Dispose();
			}
		}
		base.Dispose( disposing );
	}
	#endregion

}
