using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;
using Xunit;
using static NavigationBarTests;

public class NavigationBarInteractionTests {

	// Runs the action from the message loop that a dialog or a menu runs next
	static void Later(Control control, MethodInvoker action) {
		control.BeginInvoke(action);
	}

	static object Field(object target, string name) {
		return target.GetType().GetField(name, BindingFlags.NonPublic | BindingFlags.Instance).GetValue(target);
	}

	static T OpenForm<T>() where T : Form {
		foreach (Form form in Application.OpenForms)
			if (form is T)
				return (T)form;
		return null;
	}

	static Form Show(Control control) {
		Form form = new Form();
		form.Controls.Add(control);
		form.Show();
		return form;
	}

	[Fact]
	public void SelectingAPaneOutsideTheBarThrowsAndAnIndexOutOfRangeSelectsNone() {
		using (NavigationBar bar = NewBar(200, 400, 2)) {
			Assert.Throws<ApplicationException>(() => bar.SelectedPane = new NavigationPane());
			Assert.Same(bar.Panes[0], bar.SelectedPane);
			bar.SelectedIndex = 5;
			Assert.Null(bar.SelectedPane);
			Assert.Equal(-1, bar.SelectedIndex);
		}
	}

	[Fact]
	public void DraggingTheSplitterShowsFewerOrMoreBarButtons() {
		using (NavigationBar bar = NewBar(200, 600, 5)) {
			Point splitter = new Point(100, bar.Panes[0].GetButton().Bounds.Top - 2);
			Mouse(bar, "OnMouseDown", MouseButtons.Left, splitter);
			Mouse(bar, "OnMouseMove", MouseButtons.Left, new Point(100, splitter.Y + 40));
			Mouse(bar, "OnMouseMove", MouseButtons.Left, new Point(100, splitter.Y + 80));
			bar.PerformLayout();
			Assert.Equal("BBBOO", Locations(bar));
			Mouse(bar, "OnMouseMove", MouseButtons.Left, new Point(100, splitter.Y));
			Mouse(bar, "OnMouseUp", MouseButtons.Left, new Point(100, splitter.Y));
			bar.PerformLayout();
			Assert.Equal("BBBBO", Locations(bar));
			Assert.Equal(4, bar.MaximumBarButtonCount);
		}
	}

	[Fact]
	public void OverflowMenuSelectsHidesAndShowsFewer() {
		NavigationBar bar = NewBar(120, 400, 6);
		using (Form form = Show(bar)) {
			bar.MaximumBarButtonCount = 1;
			bar.PerformLayout();
			Assert.Equal("BOOOOM", Locations(bar));
			Menu menu = null;
			Later(form, delegate {
				// Mono's context menu runs a loop of its own; the form's menu tracker holds the menu
				BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
				object tracker = typeof(Control).GetProperty("ActiveTracker", flags).GetValue(form, null);
				menu = (Menu)tracker.GetType().GetField("TopMenu", flags).GetValue(tracker);
				tracker.GetType().GetMethod("Deactivate", flags).Invoke(tracker, null);
			});
			Click(bar, new Point(bar.ClientSize.Width - 6, Center(bar.Panes[1].GetButton().Bounds).Y), MouseButtons.Left);
			Assert.True(menu is OwnerDrawContextMenu && menu.MenuItems.Count == 6 && menu.MenuItems[3].MenuItems[2].Checked);
			menu.MenuItems[5].PerformClick();
			menu.MenuItems[3].MenuItems[2].PerformClick();
			menu.MenuItems[1].PerformClick();
			Assert.Same(bar.Panes[5], bar.SelectedPane);
			Assert.False(bar.Panes[2].Active);
			Assert.Equal(0, bar.MaximumBarButtonCount);
		}
	}

	[Fact]
	public void OptionsFormReordersAndHidesOnOkOnly() {
		NavigationBar bar = NewBar(200, 400, 4);
		using (Form form = Show(bar)) {
			foreach (DialogResult result in new DialogResult[] { DialogResult.Cancel, DialogResult.OK }) {
				Later(form, delegate {
					Form dialog = OpenForm<NavigationPaneOrderForm>();
					CheckedListBox list = (CheckedListBox)Field(dialog, "dlbPanes");
					list.SelectedIndex = 0;
					((Button)Field(dialog, "btnMoveDown")).PerformClick();
					list.SetItemChecked(3, false);
					((Button)Field(dialog, result == DialogResult.OK ? "btnOK" : "btnCancel")).PerformClick();
				});
				bar.ShowNavigationBarOptionsForm(form);
			}
			Assert.Equal("k1 k0 k2 k3", String.Join(" ", Array.ConvertAll(new int[] { 0, 1, 2, 3 }, i => bar.Panes[i].Key)));
			Assert.False(bar.Panes[3].Active);
			Assert.Same(bar.Panes[1], bar.SelectedPane);
			Assert.True(bar.Panes[1].Visible);

			// Reset restores the default visibility
			Later(form, delegate {
				Form dialog = OpenForm<NavigationPaneOrderForm>();
				((Button)Field(dialog, "btnReset")).PerformClick();
				((Button)Field(dialog, "btnOK")).PerformClick();
			});
			bar.ShowNavigationBarOptionsForm(form);
			Assert.True(bar.Panes[3].Active);
		}
	}

	[Fact]
	public void AboutFormsSayUnlicensedAndShowTheLogo() {
		NavigationBar bar = NewBar(200, 300, 1);
		NavigationBarPanel panel = new NavigationBarPanel();
		using (Form form = Show(bar)) {
			foreach (Action showAboutForm in new Action[] { bar.ShowAboutForm, panel.ShowAboutForm }) {
				string text = null;
				Image logo = null;
				Later(form, delegate {
					Form about = Form.ActiveForm ?? Application.OpenForms[Application.OpenForms.Count - 1];
					foreach (Control control in about.Controls) {
						text += control.Text;
						if (control is PictureBox)
							logo = ((PictureBox)control).Image;
					}
					about.Close();
				});
				showAboutForm();
				Assert.Contains("Unlicensed", text);
				Assert.NotNull(logo);
			}
		}
	}

	[Fact]
	public void ColorSchemeSwitchRepaintsBarAndPanelStylesLayOutThePanel() {
		Office2003NavigationBarRenderer renderer = new Office2003NavigationBarRenderer();
		NavigationBar bar = NewBar(200, 300, 1);
		NavigationBarPanel panel = new NavigationBarPanel();
		Label label = new Label();
		label.Dock = DockStyle.Fill;
		panel.Controls.Add(label);
		panel.Dock = DockStyle.Right;
		bar.Renderer = renderer;
		panel.Renderer = renderer;
		using (Form form = Show(bar)) {
			form.Controls.Add(panel);
			int invalidated = 0;
			bar.Invalidated += delegate { invalidated++; };
			panel.Invalidated += delegate { invalidated += 100; };
			object fill = renderer.NavigationPaneDefaultButtonBackgroundFill;

			renderer.BaseColorSchemeType = WindowsColorSchemeType.WindowsHighContrast;
			Assert.NotEqual(fill, renderer.NavigationPaneDefaultButtonBackgroundFill);
			Assert.True(invalidated > 100 && invalidated % 100 > 0);

			// The header takes the top of the panel in the Header style, no room in the Normal style
			panel.Style = NavigationBarPanelStyle.Header;
			Assert.True(label.Top > 10);
			panel.Style = NavigationBarPanelStyle.Normal;
			Assert.Equal(1, label.Top);
		}
	}
}
