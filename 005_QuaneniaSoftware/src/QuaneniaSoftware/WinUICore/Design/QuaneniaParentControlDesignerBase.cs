namespace QuaneniaSoftware.WinUICore.Design {
	using System;
	using System.ComponentModel;
	using System.ComponentModel.Design;
	using System.Windows.Forms.Design;

	/// <summary>
	/// The base of the designers of controls that hold other controls.
	/// </summary>
	public abstract class QuaneniaParentControlDesignerBase : ParentControlDesigner {
		private IDesignerHost designerHost;
		private ISelectionService selectionService;
		private DesignerVerbCollection verbs;

		/// <summary>
		/// Initializes a new instance of the class.
		/// </summary>
		protected QuaneniaParentControlDesignerBase() {
		}

		/// <summary>
		/// Gets the <see cref="IDesignerHost"/> of the designed component.
		/// </summary>
		protected IDesignerHost DesignerHost {
			get { return this.designerHost; }
		}

		/// <summary>
		/// Gets whether the designed component is selected.
		/// </summary>
		protected bool IsSelected {
			get { return this.SelectionService.GetComponentSelected(this.Component); }
		}

		/// <summary>
		/// Gets the <see cref="ISelectionService"/> of the designer host.
		/// </summary>
		protected ISelectionService SelectionService {
			get { return this.selectionService; }
		}

		/// <summary>
		/// Initializes the designer and keeps the services of the designer host, which stay in use after the component is destroyed.
		/// </summary>
		/// <param name="component">The component to design.</param>
		public override void Initialize(IComponent component) {
			base.Initialize(component);
			this.designerHost = (IDesignerHost)this.GetService(typeof(IDesignerHost));
			this.selectionService = (ISelectionService)this.GetService(typeof(ISelectionService));
		}

		/// <summary>
		/// Gets the verbs of the designer; <see cref="InitializeVerbs"/> fills them when they are first asked for,
		/// so that a component added to its parent after its designer was created still gets its verbs.
		/// </summary>
		public override DesignerVerbCollection Verbs {
			get {
				if (this.verbs == null) {
					this.verbs = new DesignerVerbCollection();
					this.InitializeVerbs();
				}
				return this.verbs;
			}
		}

		/// <summary>
		/// Creates a component of the specified type in the designer host.
		/// </summary>
		/// <param name="componentType">The type of the component.</param>
		/// <returns>The new component.</returns>
		protected IComponent CreateComponent(Type componentType) {
			return this.DesignerHost.CreateComponent(componentType);
		}

		/// <summary>
		/// Adds the designer verbs to <see cref="Verbs"/>.
		/// </summary>
		protected abstract void InitializeVerbs();

		/// <summary>
		/// Makes the specified component the only selected one.
		/// </summary>
		/// <param name="component">The component to select.</param>
		protected void SetSelection(object component) {
			this.SelectionService.SetSelectedComponents(new object[] { component }, SelectionTypes.Replace);
		}
	}
}
