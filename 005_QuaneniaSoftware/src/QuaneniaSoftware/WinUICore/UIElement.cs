using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Represents a windowless piece of UI inside a <see cref="UIControl"/>: it is measured, arranged and rendered by its host, and fed the mouse by hit-testing.
	/// </summary>
	/// <remarks>Bounds and mouse coordinates are client coordinates of the host control.</remarks>
	public abstract class UIElement : IUIElement, ILogicalTreeNode, IInputElement {

		private Rectangle	bounds		= Rectangle.Empty;
		private IList		children	= null;
		private Size		desiredSize	= Size.Empty;
		internal object		parent		= null;
		private Visibility	visibility	= Visibility.Visible;

		/// <summary>
		/// Gets the bounds given by the last arrange pass.
		/// </summary>
		public Rectangle Bounds {
			get { return bounds; }
		}

		/// <summary>
		/// Gets the size computed by the last measure pass.
		/// </summary>
		public Size DesiredSize {
			get { return desiredSize; }
		}

		/// <summary>
		/// Gets whether the element holds the mouse capture of its host.
		/// </summary>
		public bool IsMouseCaptured {
			get { return (GetHost() != null) && (GetHost().mouseCaptured == this); }
		}

		/// <summary>
		/// Gets whether the mouse is over the element (and not over one of its children).
		/// </summary>
		public bool IsMouseDirectlyOver {
			get { return (GetHost() != null) && (GetHost().mouseOver == this); }
		}

		/// <summary>
		/// Gets or sets the display state of the element.
		/// </summary>
		public Visibility Visibility {
			get { return visibility; }
			set {
				if (visibility == value)
					return;
				visibility = value;
				Invalidate(InvalidationLevels.Default, InvalidationTypes.OnVisibleChanged);
			}
		}

		IList ILogicalTreeNode.Children {
			get {
				if (children == null)
					children = CreateChildren();
				return children;
			}
		}

		object ILogicalTreeNode.Parent {
			get { return parent; }
		}

		/// <summary>
		/// Gets whether the element captures the mouse when pressed.
		/// </summary>
		protected virtual bool CaptureMouseWhenPressed {
			get { return false; }
		}

		/// <summary>
		/// Gets whether the element is repainted when its mouse state changes.
		/// </summary>
		protected virtual bool InvalidateOnMouseEvents {
			get { return false; }
		}

		/// <summary>
		/// Positions the element and arranges its children.
		/// </summary>
		public void Arrange(Rectangle finalRect) {
			bounds = finalRect;
			if (visibility != Visibility.Collapsed)
				ArrangeCore();
		}

		/// <summary>
		/// Arranges the children at the top left corner of the element, at their desired sizes.
		/// </summary>
		protected virtual void ArrangeCore() {
			foreach (UIElement child in ((ILogicalTreeNode)this).Children)
				child.Arrange(new Rectangle(bounds.Location, child.DesiredSize));
		}

		/// <summary>
		/// Creates the collection of child elements.
		/// </summary>
		protected virtual IList CreateChildren() {
			return new UIElementCollection(this);
		}

		/// <summary>
		/// Gets the cursor to show at the specified point, or null for the host's default cursor.
		/// </summary>
		public virtual Cursor GetCursor(Point point) {
			return null;
		}

		/// <summary>
		/// Returns the control that hosts the element, if any.
		/// </summary>
		internal UIControl GetHost() {
			object node = parent;
			while (node is UIElement)
				node = ((UIElement)node).parent;
			return node as UIControl;
		}

		/// <summary>
		/// Returns the element or the child element under the point.
		/// </summary>
		public PointHitTestResult HitTest(PointHitTestParameters hitTestParameters) {
			return HitTest(hitTestParameters, false);
		}

		/// <summary>
		/// Returns the deepest element under the point.
		/// </summary>
		public PointHitTestResult HitTestRecursive(PointHitTestParameters hitTestParameters) {
			return HitTest(hitTestParameters, true);
		}

		private PointHitTestResult HitTest(PointHitTestParameters hitTestParameters, bool recursive) {
			if ((visibility != Visibility.Visible) || !bounds.Contains(hitTestParameters.HitPoint))
				return new PointHitTestResult(null);
			return new PointHitTestResult(HitTestChildren(((ILogicalTreeNode)this).Children, hitTestParameters.HitPoint, recursive) ?? this);
		}

		/// <summary>
		/// Returns the last visible child under the point (or its deepest descendant under the point).
		/// </summary>
		internal static UIElement HitTestChildren(IList children, Point point, bool recursive) {
			for (int i = children.Count - 1; i >= 0; i--) {
				UIElement child = (UIElement)children[i];
				if ((child.visibility == Visibility.Visible) && child.bounds.Contains(point))
					return (recursive ? HitTestChildren(((ILogicalTreeNode)child).Children, point, true) : null) ?? child;
			}
			return null;
		}

		/// <summary>
		/// Invalidates the element: its host is laid out again and repainted as the levels ask.
		/// </summary>
		public void Invalidate(InvalidationLevels levels, InvalidationTypes types) {
			UIControl host = GetHost();
			if (host != null)
				host.Invalidate(levels, types);
		}

		/// <summary>
		/// Measures the element for the available size.
		/// </summary>
		public void Measure(Graphics g, Size availableSize) {
			desiredSize = (visibility == Visibility.Collapsed ? Size.Empty : MeasureCore(g, availableSize));
		}

		/// <summary>
		/// Measures the children with the available size, which the element takes.
		/// </summary>
		protected virtual Size MeasureCore(Graphics g, Size availableSize) {
			foreach (UIElement child in ((ILogicalTreeNode)this).Children)
				child.Measure(g, availableSize);
			return availableSize;
		}

		/// <summary>
		/// Called when the mouse moves over the element, or anywhere while the element holds the capture.
		/// </summary>
		protected virtual void OnMouseMove(MouseEventArgs e) {
		}

		/// <summary>
		/// Called when a mouse button is released over the element, or anywhere while the element holds the capture.
		/// </summary>
		protected virtual void OnMouseUp(MouseEventArgs e) {
		}

		/// <summary>
		/// Renders the element.
		/// </summary>
		protected virtual void OnRender(PaintEventArgs e) {
		}

		internal bool GetCaptureMouseWhenPressed() {
			return CaptureMouseWhenPressed;
		}

		internal void InvalidateMouseState() {
			if (InvalidateOnMouseEvents)
				Invalidate(InvalidationLevels.Overlays, InvalidationTypes.Render);
		}

		internal void RaiseMouseMove(MouseEventArgs e) {
			OnMouseMove(e);
		}

		internal void RaiseMouseUp(MouseEventArgs e) {
			OnMouseUp(e);
		}

		/// <summary>
		/// Renders the element and then its children, if it is visible.
		/// </summary>
		internal void Render(PaintEventArgs e) {
			if (visibility != Visibility.Visible)
				return;
			OnRender(e);
			foreach (UIElement child in ((ILogicalTreeNode)this).Children)
				child.Render(e);
		}
	}
}
