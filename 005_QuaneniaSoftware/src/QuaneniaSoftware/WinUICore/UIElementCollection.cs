using System;
using System.Collections;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// The child elements of a <see cref="UIElement"/> or a <see cref="UIControl"/>: adding an element makes the owner its parent.
	/// </summary>
	public class UIElementCollection : CollectionBase {

		private object owner;

		public UIElementCollection(object owner) {
			this.owner = owner;
		}

		private void InvalidateOwner() {
			if (owner is IUIElement)
				((IUIElement)owner).Invalidate(InvalidationLevels.Default, InvalidationTypes.GeneratedChildren);
		}

		protected override void OnClear() {
			foreach (UIElement element in InnerList)
				element.parent = null;
		}

		protected override void OnClearComplete() {
			InvalidateOwner();
		}

		protected override void OnInsertComplete(int index, object value) {
			((UIElement)value).parent = owner;
			InvalidateOwner();
		}

		protected override void OnRemoveComplete(int index, object value) {
			((UIElement)value).parent = null;
			InvalidateOwner();
		}

		protected override void OnValidate(object value) {
			if (!(value is UIElement))
				throw new ArgumentException("UIElement expected.");
		}
	}
}
