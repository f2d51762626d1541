using System;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;
using QuaneniaSoftware.WinUICore;

/// <summary>
/// Shows a NavigationBar with six panes beside a NavigationBarPanel that switches the colour scheme and the panel style.
/// </summary>
internal class ExampleForm : Form {

	private NavigationBar navigationBar = new NavigationBar();
	private NavigationBarPanel navigationBarPanel = new NavigationBarPanel();
	private Office2003NavigationBarRenderer renderer = new Office2003NavigationBarRenderer();
	private CheckBox keepCheckBox = new CheckBox();

	public ExampleForm() {
		Text = "NavigationBar example";
		ClientSize = new Size(560, 440);
		ImageList largeImages = new ImageList();
		ImageList smallImages = new ImageList();
		largeImages.ImageSize = new Size(24, 24);
		Color[] colors = { Color.SteelBlue, Color.IndianRed, Color.SeaGreen, Color.Goldenrod, Color.MediumPurple, Color.Gray };
		string[] names = { "Mail", "Calendar", "Contacts", "Tasks", "Notes", "Folders" };

		// One pane per name: text, images from the lists, a control inside; the overflow area of a narrow bar holds four buttons
		navigationBar.Dock = DockStyle.Left;
		navigationBar.Width = 120;
		navigationBar.LargeImageList = largeImages;
		navigationBar.SmallImageList = smallImages;
		for (int i = 0; i < names.Length; i++) {
			largeImages.Images.Add(DrawImage(colors[i], 24));
			smallImages.Images.Add(DrawImage(colors[i], 16));
			NavigationPane pane = new NavigationPane(names[i], names[i], i);
			Label label = new Label();
			label.Text = names[i] + " content";
			label.Location = new Point(8, 8);
			pane.Controls.Add(label);
			navigationBar.Panes.Add(pane);
		}
		keepCheckBox.Text = "Keep this pane";
		keepCheckBox.AutoSize = true;
		keepCheckBox.Location = new Point(8, 40);
		navigationBar.Panes[0].Controls.Add(keepCheckBox);
		navigationBar.SelectionChanging += delegate(object sender, NavigationPaneCancelEventArgs e) { e.Cancel = keepCheckBox.Checked; };
		navigationBar.Renderer = renderer;

		// The panel holds the settings
		navigationBarPanel.Dock = DockStyle.Fill;
		navigationBarPanel.Text = "Settings";
		navigationBarPanel.Style = NavigationBarPanelStyle.Header;
		navigationBarPanel.Renderer = renderer;
		FlowLayoutPanel flow = new FlowLayoutPanel();
		flow.Dock = DockStyle.Fill;
		flow.BackColor = Color.Transparent;
		flow.Controls.Add(NewComboBox(Enum.GetValues(typeof(WindowsColorSchemeType)), renderer.BaseColorSchemeType, delegate(object value) { renderer.BaseColorSchemeType = (WindowsColorSchemeType)value; }));
		flow.Controls.Add(NewComboBox(Enum.GetValues(typeof(NavigationBarPanelStyle)), navigationBarPanel.Style, delegate(object value) { navigationBarPanel.Style = (NavigationBarPanelStyle)value; }));
		flow.Controls.Add(NewButton("Options...", delegate { navigationBar.ShowNavigationBarOptionsForm(this); }));
		flow.Controls.Add(NewButton("About bar", delegate { navigationBar.ShowAboutForm(); }));
		flow.Controls.Add(NewButton("About panel", delegate { navigationBarPanel.ShowAboutForm(); }));
		navigationBarPanel.Controls.Add(flow);

		Controls.Add(navigationBarPanel);
		Controls.Add(navigationBar);
	}

	private static Image DrawImage(Color color, int size) {
		Bitmap bitmap = new Bitmap(size, size);
		using (Graphics g = Graphics.FromImage(bitmap)) {
			g.FillEllipse(new SolidBrush(color), 1, 1, size - 2, size - 2);
		}
		return bitmap;
	}

	private static Button NewButton(string text, EventHandler click) {
		Button button = new Button();
		button.Text = text;
		button.Width = 100;
		button.Click += click;
		return button;
	}

	private static ComboBox NewComboBox(Array values, object value, Action<object> changed) {
		ComboBox comboBox = new ComboBox();
		comboBox.DropDownStyle = ComboBoxStyle.DropDownList;
		comboBox.Width = 150;
		foreach (object item in values)
			comboBox.Items.Add(item);
		comboBox.SelectedItem = value;
		comboBox.SelectedIndexChanged += delegate { changed(comboBox.SelectedItem); };
		return comboBox;
	}

	[STAThread]
	private static void Main() {
		Application.EnableVisualStyles();
		Application.Run(new ExampleForm());
	}
}
