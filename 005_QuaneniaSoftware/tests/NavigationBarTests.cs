using System;
using System.Drawing;
using System.Reflection;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;
using Xunit;

[assembly: CollectionBehavior(DisableTestParallelization = true)]

public class NavigationBarTests {

	internal static NavigationBar NewBar(int width, int height, int paneCount) {
		NavigationBar bar = new NavigationBar();
		bar.Size = new Size(width, height);
		for (int i = 0; i < paneCount; i++)
			bar.Panes.Add(new NavigationPane("k" + i, "Pane " + i, -1));
		bar.PerformLayout();
		return bar;
	}

	internal static string Locations(NavigationBar bar) {
		string s = "";
		foreach (NavigationPane pane in bar.Panes)
			s += pane.ButtonLocation.ToString()[0];
		return s;
	}

	// Sends the mouse through the control's own handlers, as its window procedure does
	internal static void Mouse(Control control, string handler, MouseButtons button, Point point) {
		typeof(Control).GetMethod(handler, BindingFlags.NonPublic | BindingFlags.Instance).Invoke(control, new object[] { new MouseEventArgs(button, 1, point.X, point.Y, 0) });
	}

	internal static void Click(Control control, Point point, MouseButtons button) {
		Mouse(control, "OnMouseMove", MouseButtons.None, point);
		Mouse(control, "OnMouseDown", button, point);
		Mouse(control, "OnMouseUp", button, point);
	}

	internal static Point Center(Rectangle r) {
		return new Point(r.Left + r.Width / 2, r.Top + r.Height / 2);
	}

	[Fact]
	public void BarButtonsFollowMaximumCountHeightAndWidth() {
		using (NavigationBar bar = NewBar(62, 700, 6)) {
			bar.MaximumBarButtonCount = 3;
			bar.PerformLayout();
			Assert.Equal("BBBOMM", Locations(bar));

			// The selected pane fills the space between the header and the splitter
			Assert.True(bar.DisplayRectangle.Height > 100);
			Assert.Equal(bar.DisplayRectangle, bar.Panes[0].Bounds);
			Assert.True(bar.Panes[2].GetButton().Bounds.Bottom <= bar.Panes[3].GetButton().Bounds.Top);

			bar.Panes[1].Active = false;
			bar.PerformLayout();
			Assert.Equal("BNBBOM", Locations(bar));

			// A short bar keeps 100 pixels for the pane
			bar.Height = 215;
			bar.PerformLayout();
			Assert.Equal("BNOMMM", Locations(bar));
			Assert.Equal(bar.DisplayRectangle, bar.Panes[0].Bounds);
		}
	}

	[Fact]
	public void ClickSelectsPaneUnlessSelectionChangingCancels() {
		using (NavigationBar bar = NewBar(200, 600, 4)) {
			int changed = 0;
			bar.SelectionChanged += delegate { changed++; };
			bar.SelectionChanging += delegate(object sender, NavigationPaneCancelEventArgs e) { e.Cancel = (e.NavigationPane == bar.Panes[2]); };

			Click(bar, Center(bar.Panes[1].GetButton().Bounds), MouseButtons.Left);
			Assert.Same(bar.Panes[1], bar.SelectedPane);
			Assert.Equal(1, changed);
			Assert.True(bar.Panes[1].Visible && !bar.Panes[0].Visible);

			Click(bar, Center(bar.Panes[2].GetButton().Bounds), MouseButtons.Left);
			Assert.Equal(1, bar.SelectedIndex);
			Assert.Equal(1, changed);
		}
	}

	[Fact]
	public void RendererPropertyChangeLaysOutAndRepaintsTheBar() {
		using (Form form = new Form()) {
			NavigationBar bar = NewBar(200, 400, 3);
			form.Controls.Add(bar);
			form.Show();
			bar.Refresh();
			int invalidated = 0;
			bar.Invalidated += delegate { invalidated++; };

			((NavigationBarRenderer)bar.RendererResolved).NavigationPaneButtonHeight = 40;
			bar.Refresh();
			Assert.True(invalidated > 0);
			Assert.Equal(40, bar.Panes[0].GetButton().Bounds.Height);
			((NavigationBarRenderer)bar.RendererResolved).NavigationPaneButtonHeight = 32;
		}
	}
}
