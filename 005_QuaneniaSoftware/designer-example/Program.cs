using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Drawing;
using System.Windows.Forms;
using QuaneniaSoftware.UIStudio.NavigationBar;

/// <summary>
/// A minimal forms designer: puts a form holding a NavigationBar and a NavigationBarPanel on a DesignSurface,
/// shows its view in a window and offers the verbs of the selected component.
/// </summary>
internal static class Program {

	/// <summary>
	/// Names new components as a forms designer does (NavigationPane1, NavigationPane2, ...).
	/// </summary>
	private class NameCreationService : INameCreationService {
		public string CreateName(IContainer container, Type dataType) {
			for (int i = 1; ; i++)
				if (container.Components[dataType.Name + i] == null)
					return dataType.Name + i;
		}
		public bool IsValidName(string name) { return !string.IsNullOrEmpty(name); }
		public void ValidateName(string name) { if (!IsValidName(name)) throw new ArgumentException("Invalid name", "name"); }
	}

	/// <summary>
	/// Loads the form as its designer code would.
	/// </summary>
	private class FormLoader : DesignerLoader {
		public override void BeginLoad(IDesignerLoaderHost host) {
			Form form = (Form)host.CreateComponent(typeof(Form));
			form.Size = new Size(420, 420);
			NavigationBar bar = (NavigationBar)host.CreateComponent(typeof(NavigationBar));
			((ISupportInitialize)bar).BeginInit();
			bar.Dock = DockStyle.Left;
			bar.Width = 200;
			foreach (string text in new string[] { "Mail", "Calendar", "Contacts" }) {
				NavigationPane pane = (NavigationPane)host.CreateComponent(typeof(NavigationPane));
				pane.Text = text;
				bar.Panes.Add(pane);
			}
			NavigationBarPanel panel = (NavigationBarPanel)host.CreateComponent(typeof(NavigationBarPanel));
			panel.Dock = DockStyle.Fill;
			form.Controls.Add(panel);
			form.Controls.Add(bar);
			((ISupportInitialize)bar).EndInit();
			host.EndLoad(form.Site.Name, true, null);
		}
		public override void Dispose() { }
	}

	[STAThread]
	private static void Main() {
		Application.EnableVisualStyles();
		ServiceContainer services = new ServiceContainer();
		services.AddService(typeof(INameCreationService), new NameCreationService());
		DesignSurface surface = new DesignSurface(services);
		surface.BeginLoad(new FormLoader());
		IDesignerHost host = (IDesignerHost)surface.GetService(typeof(IDesignerHost));
		ISelectionService selection = (ISelectionService)surface.GetService(typeof(ISelectionService));

		Form window = new Form();
		window.Text = "NavigationBar designer example";
		window.ClientSize = new Size(700, 500);
		Control view = (Control)surface.View;
		view.Dock = DockStyle.Fill;
		FlowLayoutPanel verbPanel = new FlowLayoutPanel();
		verbPanel.Dock = DockStyle.Right;
		verbPanel.Width = 220;
		verbPanel.FlowDirection = FlowDirection.TopDown;
		Label status = new Label();
		status.Dock = DockStyle.Bottom;
		window.Controls.Add(view);
		window.Controls.Add(verbPanel);
		window.Controls.Add(status);

		// Offer the verbs of the selected component
		EventHandler showVerbs = delegate {
			verbPanel.Controls.Clear();
			IComponent component = selection.PrimarySelection as IComponent;
			ComponentDesigner designer = (component != null ? host.GetDesigner(component) as ComponentDesigner : null);
			Label title = new Label();
			title.AutoSize = true;
			title.Text = (component != null && component.Site != null ? component.Site.Name : "(none)");
			verbPanel.Controls.Add(title);
			if (designer == null)
				return;
			foreach (DesignerVerb verb in designer.Verbs) {
				DesignerVerb current = verb;
				Button button = new Button();
				button.Width = 200;
				button.Text = verb.Text;
				button.Click += delegate {
					try {
						current.Invoke();
						status.Text = "Ran verb \"" + current.Text + "\"";
					}
					catch (Exception ex) {
						status.Text = "Verb \"" + current.Text + "\" failed: " + ex.GetType().Name + ": " + ex.Message;
					}
				};
				verbPanel.Controls.Add(button);
			}
		};
		selection.SelectionChanged += showVerbs;
		selection.SetSelectedComponents(new object[] { ((Form)host.RootComponent).Controls[1] });
		showVerbs(null, EventArgs.Empty);
		Application.Run(window);
	}
}
