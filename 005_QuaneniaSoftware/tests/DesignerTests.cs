using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;
using Xunit;

// The designers at work in a DesignSurface, with the forms designer's part (names, loading a form) done here
public class DesignerTests : IDisposable {

	class Names : INameCreationService {
		public string CreateName(IContainer container, Type type) {
			for (int i = 1; ; i++)
				if (container.Components[type.Name + i] == null) return type.Name + i;
		}
		public bool IsValidName(string name) { return !string.IsNullOrEmpty(name); }
		public void ValidateName(string name) { }
	}

	// Loads a form as its designer code would: a bar with three panes, and a panel
	class Loader : DesignerLoader {
		public override void BeginLoad(IDesignerLoaderHost host) {
			Form form = (Form)host.CreateComponent(typeof(Form));
			NavigationBar bar = (NavigationBar)host.CreateComponent(typeof(NavigationBar));
			((ISupportInitialize)bar).BeginInit();
			bar.Size = new Size(200, 400);
			for (int i = 0; i < 3; i++)
				bar.Panes.Add((NavigationPane)host.CreateComponent(typeof(NavigationPane)));
			form.Controls.Add(bar);
			form.Controls.Add((Control)host.CreateComponent(typeof(NavigationBarPanel)));
			((ISupportInitialize)bar).EndInit();
			host.EndLoad(form.Site.Name, true, null);
		}
		public override void Dispose() { }
	}

	DesignSurface surface;
	IDesignerHost host;
	ISelectionService selection;
	NavigationBar bar;

	public DesignerTests() {
		ServiceContainer services = new ServiceContainer();
		services.AddService(typeof(INameCreationService), new Names());
		surface = new DesignSurface(services);
		surface.BeginLoad(new Loader());
		host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
		selection = (ISelectionService)surface.GetService(typeof(ISelectionService));
		bar = (NavigationBar)((Form)host.RootComponent).Controls[0];
	}

	public void Dispose() { surface.Dispose(); }

	ComponentDesigner Designer(object component) { return (ComponentDesigner)host.GetDesigner((IComponent)component); }

	static object Call(object target, string name, params object[] args) {
		for (Type t = target.GetType(); ; t = t.BaseType) {
			MethodInfo method = t.GetMethod(name, BindingFlags.NonPublic | BindingFlags.Public | BindingFlags.Instance | BindingFlags.DeclaredOnly);
			if (method != null) return method.Invoke(target, args);
		}
	}

	// Runs a verb and hands the modal dialog it opens to answer; returns what answer returns
	static string Dialog(DesignerVerb verb, Func<Form, string> answer) {
		string result = null;
		Timer timer = new Timer();
		timer.Interval = 100;
		timer.Tick += delegate {
			foreach (Form form in Application.OpenForms)
				if (form.Modal) { timer.Stop(); result = answer(form); return; }
		};
		timer.Start();
		verb.Invoke();
		timer.Stop();
		return result;
	}

	static string CloseWithButton(Form form, string text) {
		string shown = form.Text + "|" + form.Controls[0].Text;
		foreach (Control control in form.Controls)
			if (control is Button && control.Text.Contains(text)) ((Button)control).PerformClick();
		return shown;
	}

	[Fact]
	public void LoadCompletesTheBarsInitialization() {
		Assert.Equal(0, bar.SelectedIndex);
		Assert.False(bar.Panes[1].Visible || bar.Panes[2].Visible);
	}

	[Fact]
	public void BarVerbsAddAPaneAndChangeTheButtonCount() {
		DesignerVerbCollection verbs = Designer(bar).Verbs;
		verbs[0].Invoke();
		Assert.Equal(4, bar.Panes.Count);
		Assert.NotNull(bar.Panes[3].Site);
		Assert.Same(bar.Panes[3], bar.SelectedPane);

		// The designer is told of each change of the count
		int changed = 0;
		((IComponentChangeService)host.GetService(typeof(IComponentChangeService))).ComponentChanged += delegate(object sender, ComponentChangedEventArgs e) {
			if (e.Component == bar && e.Member.Name == "MaximumBarButtonCount") changed++;
		};
		verbs[2].Invoke();
		verbs[2].Invoke();
		bar.PerformLayout();
		Assert.Equal(3, bar.MaximumBarButtonCount);
		Assert.Equal(NavigationPaneButtonLocation.Overflow, bar.Panes[3].ButtonLocation);
		verbs[1].Invoke();
		bar.PerformLayout();
		Assert.Equal(NavigationPaneButtonLocation.Bar, bar.Panes[3].ButtonLocation);
		Assert.Equal(3, changed);
	}

	[Fact]
	public void OverflowMenuHasNoOptionsItemAndSelectsTheClickedPane() {
		using (Form window = new Form()) {
			window.Controls.Add((Control)surface.View);
			window.Show();
			bar.MaximumBarButtonCount = 0;
			bar.Width = 40;
			bar.PerformLayout();
			Assert.Equal("MMM", NavigationBarTests.Locations(bar));
			Menu menu = null;
			window.BeginInvoke((MethodInvoker)delegate {
				BindingFlags flags = BindingFlags.Public | BindingFlags.NonPublic | BindingFlags.Instance;
				object tracker = typeof(Control).GetProperty("ActiveTracker", flags).GetValue(bar.FindForm(), null);
				menu = (Menu)tracker.GetType().GetField("TopMenu", flags).GetValue(tracker);
				tracker.GetType().GetMethod("Deactivate", flags).Invoke(tracker, null);
			});
			NavigationBarTests.Click(bar, new Point(bar.ClientSize.Width - 6, bar.ClientSize.Height - 10), MouseButtons.Left);
			Assert.Equal(7, menu.MenuItems.Count);
			menu.MenuItems[6].PerformClick();
			Assert.Same(bar.Panes[2], bar.SelectedPane);
		}
	}

	[Fact]
	public void AboutVerbsShowTheUnlicensedForm() {
		Control panel = ((Form)host.RootComponent).Controls[1];
		foreach (DesignerVerb verb in new[] { Designer(bar).Verbs[4], Designer(bar.Panes[0]).Verbs[1], Designer(panel).Verbs[0] })
			Assert.Contains("Unlicensed", Dialog(verb, form => CloseWithButton(form, "OK")));
	}

	[Fact]
	public void RemovePaneVerbAsksFirst() {
		NavigationPane pane = bar.Panes[1];
		DesignerVerb remove = Designer(pane).Verbs[0];
		Dialog(remove, form => CloseWithButton(form, "No"));
		Assert.Equal(3, bar.Panes.Count);

		Dialog(remove, form => CloseWithButton(form, "Yes"));
		Assert.False(bar.Panes.Contains(pane));
		Assert.Null(pane.Site);
		Assert.Same(bar, selection.PrimarySelection);
	}

	[Fact]
	public void SelectingAPaneSelectsItInTheBar() {
		selection.SetSelectedComponents(new object[] { bar.Panes[2] });
		Assert.Same(bar.Panes[2], bar.SelectedPane);
		Assert.True(((System.Windows.Forms.Design.ParentControlDesigner)Designer(bar.Panes[2])).CanBeParentedTo(host.GetDesigner(bar)));
		Assert.False(((System.Windows.Forms.Design.ParentControlDesigner)Designer(bar.Panes[2])).CanBeParentedTo(host.GetDesigner(host.RootComponent)));
	}

	[Fact]
	public void BarParentsOnlyPanesRefusesDropsAndPaintsNoGrid() {
		System.Windows.Forms.Design.ParentControlDesigner designer = (System.Windows.Forms.Design.ParentControlDesigner)Designer(bar);
		Assert.True(designer.CanParent(new NavigationPane()));
		Assert.False(designer.CanParent(new Button()));

		DragEventArgs drag = new DragEventArgs(new DataObject(), 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy);
		Call(designer, "OnDragOver", drag);
		Assert.Equal(DragDropEffects.None, drag.Effect);

		using (Bitmap bitmap = new Bitmap(20, 20))
		using (Graphics g = Graphics.FromImage(bitmap)) {
			g.Clear(Color.White);
			Call(designer, "OnPaintAdornments", new PaintEventArgs(g, new Rectangle(0, 0, 20, 20)));
			for (int x = 0; x < 20; x++)
				for (int y = 0; y < 20; y++)
					Assert.Equal(Color.White.ToArgb(), bitmap.GetPixel(x, y).ToArgb());
		}
	}

	[Fact]
	public void ClicksReachTheButtonsWhileTheBarOrAPaneIsSelected() {
		ComponentDesigner designer = Designer(bar);
		Point button = bar.PointToScreen(NavigationBarTests.Center(bar.Panes[1].GetButton().Bounds));
		Point header = bar.PointToScreen(new Point(5, 5));

		selection.SetSelectedComponents(new object[] { bar });
		Assert.True((bool)Call(designer, "GetHitTest", button));
		Assert.False((bool)Call(designer, "GetHitTest", header));
		selection.SetSelectedComponents(new object[] { bar.Panes[0] });
		Assert.True((bool)Call(designer, "GetHitTest", button));
		selection.SetSelectedComponents(new object[] { host.RootComponent });
		Assert.False((bool)Call(designer, "GetHitTest", button));
	}
}
