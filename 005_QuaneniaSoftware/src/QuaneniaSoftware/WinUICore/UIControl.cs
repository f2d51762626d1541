using System.Collections;
using System.Drawing;
using System.Windows.Forms;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// Represents a control that hosts a tree of <see cref="UIElement"/> objects: it measures and arranges them when invalidated,
	/// renders them after itself and feeds them the mouse by hit-testing.
	/// </summary>
	public class UIControl : Control, IUIElement, ILogicalTreeNode {

		private IList		children		= null;
		private Size		desiredSize		= Size.Empty;
		private bool		isCursorSet		= false;
		private bool		isInLayout		= false;
		private bool		isLayoutValid	= false;
		internal UIElement	mouseCaptured	= null;
		internal UIElement	mouseOver		= null;

		/// <summary>
		/// Initializes a new instance of the UIControl class.
		/// </summary>
		public UIControl() : base() {
			SetStyle(ControlStyles.UserPaint | ControlStyles.ResizeRedraw | ControlStyles.OptimizedDoubleBuffer, true);
			SetStyle(ControlStyles.AllPaintingInWmPaint, UseExtendedDoubleBuffering);
		}

		/// <summary>
		/// Gets the child elements.
		/// </summary>
		protected IList Children {
			get {
				if (children == null)
					children = CreateChildren();
				return children;
			}
		}

		IList ILogicalTreeNode.Children {
			get { return Children; }
		}

		object ILogicalTreeNode.Parent {
			get { return Parent; }
		}

		Size IUIElement.DesiredSize {
			get { return desiredSize; }
		}

		Visibility IUIElement.Visibility {
			get { return (Visible ? Visibility.Visible : Visibility.Collapsed); }
			set { Visible = (value == Visibility.Visible); }
		}

		/// <summary>
		/// Gets whether the whole paint operation is double-buffered, not only OnPaint.
		/// </summary>
		protected virtual bool UseExtendedDoubleBuffering {
			get { return true; }
		}

		void IUIElement.Arrange(Rectangle finalRect) {
			Bounds = finalRect;
		}

		/// <summary>
		/// Arranges the children at the top left corner of the client area, at their desired sizes.
		/// </summary>
		protected virtual void ArrangeCore() {
			foreach (UIElement child in Children)
				child.Arrange(new Rectangle(ClientRectangle.Location, child.DesiredSize));
		}

		/// <summary>
		/// Creates the collection of child elements.
		/// </summary>
		protected virtual IList CreateChildren() {
			return new UIElementCollection(this);
		}

		PointHitTestResult IUIElement.HitTest(PointHitTestParameters hitTestParameters) {
			return HitTest(hitTestParameters.HitPoint, false);
		}

		PointHitTestResult IUIElement.HitTestRecursive(PointHitTestParameters hitTestParameters) {
			return HitTest(hitTestParameters.HitPoint, true);
		}

		private PointHitTestResult HitTest(Point point, bool recursive) {
			if (!ClientRectangle.Contains(point))
				return new PointHitTestResult(null);
			UpdateLayout();
			return new PointHitTestResult((IUIElement)UIElement.HitTestChildren(Children, point, recursive) ?? this);
		}

		/// <summary>
		/// Invalidates the control: the levels that include Measure or Arrange lay the elements out again, at once if the control has a window, else before the next paint or mouse event.
		/// </summary>
		public void Invalidate(InvalidationLevels levels, InvalidationTypes types) {
			if (((levels & InvalidationLevels.Layout) != 0) && !isInLayout) {
				isLayoutValid = false;

				// A live control lays out at once, so that bounds and the display rectangle are current
				if (IsHandleCreated)
					PerformLayout();
			}
			Invalidate();
		}

		void IUIElement.Measure(Graphics g, Size availableSize) {
			desiredSize = MeasureCore(g, availableSize);
		}

		/// <summary>
		/// Measures the children with the available size, which the control takes.
		/// </summary>
		protected virtual Size MeasureCore(Graphics g, Size availableSize) {
			foreach (UIElement child in Children)
				child.Measure(g, availableSize);
			return availableSize;
		}

		protected override void OnLayout(LayoutEventArgs levent) {
			if (isInLayout)
				return;

			// Lay the elements out before and after the child controls: the display rectangle may depend on them, and the base layout may move controls they place
			isLayoutValid = false;
			UpdateLayout();
			base.OnLayout(levent);
			isLayoutValid = false;
			UpdateLayout();
		}

		protected override void OnMouseDown(MouseEventArgs e) {
			base.OnMouseDown(e);
			UIElement element = UpdateMouseOver(e.Location);
			if ((element != null) && element.GetCaptureMouseWhenPressed()) {
				mouseCaptured = element;
				Capture = true;
				element.InvalidateMouseState();
			}
		}

		protected override void OnMouseLeave(System.EventArgs e) {
			base.OnMouseLeave(e);
			if (mouseOver != null) {
				UIElement element = mouseOver;
				mouseOver = null;
				element.InvalidateMouseState();
			}
		}

		protected override void OnMouseMove(MouseEventArgs e) {
			base.OnMouseMove(e);
			UIElement target = UpdateMouseOver(e.Location);
			if (mouseCaptured != null)
				target = mouseCaptured;

			// Show the cursor of the element
			Cursor cursor = (target != null ? target.GetCursor(e.Location) : null);
			if ((cursor != null) || isCursorSet) {
				isCursorSet = (cursor != null);
				Cursor = (cursor != null ? cursor : DefaultCursor);
			}

			if (target != null)
				target.RaiseMouseMove(e);
		}

		protected override void OnMouseUp(MouseEventArgs e) {
			base.OnMouseUp(e);
			UIElement target = UpdateMouseOver(e.Location);

			// Release the capture before the element acts (it may open a menu)
			if (mouseCaptured != null) {
				target = mouseCaptured;
				mouseCaptured = null;
				Capture = false;
				target.InvalidateMouseState();
			}

			if (target != null)
				target.RaiseMouseUp(e);
		}

		protected override void OnPaint(PaintEventArgs e) {
			UpdateLayout(e.Graphics);
			OnRender(e);
			foreach (UIElement child in Children)
				child.Render(e);
			base.OnPaint(e);
		}

		/// <summary>
		/// Renders the control before its elements.
		/// </summary>
		protected virtual void OnRender(PaintEventArgs e) {
		}

		/// <summary>
		/// Sets the element under the mouse and repaints the elements whose state changed.
		/// </summary>
		private UIElement UpdateMouseOver(Point point) {
			UpdateLayout();
			UIElement element = UIElement.HitTestChildren(Children, point, true);
			if (element != mouseOver) {
				UIElement oldElement = mouseOver;
				mouseOver = element;
				if (oldElement != null)
					oldElement.InvalidateMouseState();
				if (element != null)
					element.InvalidateMouseState();
			}
			return element;
		}

		private void UpdateLayout() {
			if (isLayoutValid)
				return;
			using (Bitmap bitmap = new Bitmap(1, 1))
			using (Graphics g = Graphics.FromImage(bitmap))
				UpdateLayout(g);
		}

		/// <summary>
		/// Measures and arranges the elements if they were invalidated.
		/// </summary>
		private void UpdateLayout(Graphics g) {
			if (isLayoutValid || isInLayout)
				return;
			Rectangle displayRectangle = DisplayRectangle;
			isInLayout = true;
			try {
				desiredSize = MeasureCore(g, ClientSize);
				ArrangeCore();
				isLayoutValid = true;
			}
			finally {
				isInLayout = false;
			}

			// Child controls are docked in the display rectangle: lay them out again when it moves
			if (DisplayRectangle != displayRectangle)
				PerformLayout();
		}
	}
}
