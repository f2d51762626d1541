using System;
using System.Collections;
using System.Windows.Forms;
using System.ComponentModel;
using System.ComponentModel.Design.Serialization;
using QuaneniaSoftware.WinUICore;
using QuaneniaSoftware.ComponentModel;
using DS = System.ComponentModel.DesignerSerializationVisibility;

namespace QuaneniaSoftware.UIStudio.NavigationBar {
	/// <summary>
	/// Represents a collection of <see cref="NavigationPane"/> objects.
	/// </summary>
	[
	TypeConverter(typeof(NavigationPaneCollectionConverter))
	]
	public class NavigationPaneCollection : IList {
	
		private Control.ControlCollection		navigationBarControls	= null;
		private ArrayList						panes					= null;

		/// <summary>
		/// Creates a new instance of the <see cref="NavigationPaneCollection"/> class.
		/// </summary>
		/// <param name="navigationBarControls">A reference to the <see cref="NavigationBar"/> control collection.</param>
		public NavigationPaneCollection(Control.ControlCollection navigationBarControls) {
			this.navigationBarControls = navigationBarControls;
			panes = new ArrayList();
		}



		#region IList Methods & Properties

		int IList.Add(object pane) {
			if (pane is NavigationPane)
				return Add((NavigationPane)pane);
			else
				throw new ArgumentException("Pane expected.");
		}

		bool IList.Contains(object pane) {
			return ((pane is NavigationPane) && Contains((NavigationPane)pane));
		}

		int IList.IndexOf(object pane) {
			if (pane is NavigationPane)
				return IndexOf((NavigationPane)pane);
			else
				return -1;
		}

		void IList.Insert(int index, object pane) {
			if (pane is NavigationPane)
				this.Insert(index, (NavigationPane)pane);
		}

		void IList.Remove(object pane) {
			if (pane is NavigationPane)
				Remove((NavigationPane)pane);
		}		
			
		object IList.this [int index] {
			get { 
				return this[index];
			}
			set { 
				if (value is NavigationPane)
					this[index] = (NavigationPane)value;
				else
					throw new ArgumentException("Pane expected.");
			}
		}
		

		
		#endregion
		
		
		
		#region Internal Members

		internal void TrackPane(NavigationPane pane) {
			panes.Add(pane);
		}

		internal void UntrackPane(NavigationPane pane) {
			panes.Remove(pane);
		}

		#endregion
		
		#region Public Members

		/// <summary>
		/// Adds a <see cref="NavigationPane"/> to the end of the collection.
		/// </summary>
		/// <param name="pane">The <see cref="NavigationPane"/> to add.</param>
		/// <returns>The zero-based index at which the <see cref="NavigationPane"/> was added.</returns>
		public int Add(NavigationPane pane) {
			navigationBarControls.Add(pane);
			navigationBarControls.SetChildIndex(pane, navigationBarControls.Count - 1);
			return IndexOf(pane);
		}
		
		/// <summary>
		/// Adds a range of <see cref="NavigationPane"/> instances to the end of the collection.
		/// </summary>
		/// <param name="panes">An array of <see cref="NavigationPane"/> instances.</param>
		public void AddRange(NavigationPane[] panes) {
			foreach (NavigationPane pane in panes)
				Add(pane);
		}
		
		/// <summary>
		/// Removes all the <see cref="NavigationPane"/> instances from the collection.
		/// </summary>
		public void Clear() {
			navigationBarControls.Clear();
			panes.Clear();
		}
		
		/// <summary>
		/// Gets a value indicating if the specified <see cref="NavigationPane"/> exists within the collection.
		/// </summary>
		/// <param name="pane">The <see cref="NavigationPane"/> to check for existance.</param>
		/// <returns><b>true</b> if the <see cref="NavigationPane"/> exists within the collection; otherwise, <b>false</b>.</returns>
		public bool Contains(NavigationPane pane) {
			return (this.IndexOf(pane) != -1);
		}
		
		/// <summary>
		/// Gets a value indicating whether the specific <see cref="NavigationPane"/> instance, which has the specified key, exists within the collection.
		/// </summary>
		/// <param name="key">The key of the <see cref="NavigationPane"/> to check for.</param>
		/// <returns><b>true</b> if the pane exists within the <see cref="NavigationPaneCollection"/>; otherwise, <b>false</b>.</returns>
		public virtual bool Contains(string key) {
			return (this.IndexOf(key) != -1);
		}

		/// <summary>
		/// Copies the <see cref="NavigationPaneCollection"/> elements to a one-dimensional <see cref="Array"/> at the specified index.
		/// </summary>
		/// <param name="array">
		/// The one-dimensional <see cref="Array"/> that is the destination of the elements copied from <see cref="NavigationPaneCollection"/>. The <see cref="Array"/> must have zero-based indexing.
		/// </param>
		/// <param name="arrayIndex">The zero-based index in array at which copying begins.</param>
		/// <exception cref="ArgumentNullException"><i>array</i> is a <b>null</b> reference.</exception>
		/// <exception cref="ArgumentOutOfRangeException"><i>arrayIndex</i> is less than zero.</exception>
		/// <exception cref="ArgumentException">
		/// The number of elements in the source <see cref="NavigationPaneCollection"/> is greater than the available space from <i>arrayIndex</i> to the end of the destination <i>array</i>.
		/// </exception>
		public virtual void CopyTo(Array array, int arrayIndex) {
			this.panes.CopyTo(array, arrayIndex);
		}
		
		/// <summary>
		/// Gets the number of <see cref="NavigationPane"/> objects in the collection.
		/// </summary>
		/// <value>The number of <see cref="NavigationPane"/> objects in the collection.</value>
		public virtual int Count {
			get { 
				return panes.Count;
			}
		}

		/// <summary>
		/// Gets an <see cref="IEnumerator"/> that can enumerate the elements in the collection.
		/// </summary>
		/// <returns>An <see cref="IEnumerator"/> that can enumerate the elements in the collection.</returns>
		public virtual IEnumerator GetEnumerator() {
			return this.panes.GetEnumerator();
		}
		
		/// <summary>
		/// Gets the index of the specified <see cref="NavigationPane"/>.
		/// </summary>
		/// <param name="pane">The <see cref="NavigationPane"/> to get the index of.</param>
		/// <returns>The index of the specified <see cref="NavigationPane"/>.</returns>
		public int IndexOf(NavigationPane pane) {
			return panes.IndexOf(pane);
		}
		
		/// <summary>
		/// Gets the index of the <see cref="NavigationPane"/> with the specified key.
		/// </summary>
		/// <param name="key">The key of the <see cref="NavigationPane"/> to locate.</param>
		/// <returns>The index of the <see cref="NavigationPane"/> with the specified key.</returns>
		public int IndexOf(string key) {
			for (int i = 0; i < this.Count; i++)
				if (this[i].Key == key)
					return i;
			return -1;
		}
		
		/// <summary>
		/// Inserts a <see cref="NavigationPane"/> into the collection at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index at which the <see cref="NavigationPane"/> should be inserted.</param>
		/// <param name="pane">The <see cref="NavigationPane"/> to insert.</param>
		public void Insert(int index, NavigationPane pane) {
			Add(pane);
			MoveTo(pane, index);
		}

		/// <summary>
		/// Gets a value indicating whether the collection has a fixed size.
		/// </summary>
		/// <value><b>true</b> if the collection has a fixed size; otherwise, <b>false</b>.</value>
		public bool IsFixedSize {
			get { 
				return false;
			}
		}
		
		/// <summary>
		/// Gets a value indicating whether the collection is read-only.
		/// </summary>
		/// <value><b>true</b> if the collection is read-only; otherwise, <b>false</b>.</value>
		public bool IsReadOnly { 
			get { 
				return false;
			}
		}
		
		/// <summary>
		/// Gets a value indicating whether access to the <see cref="NavigationPaneCollection"/> is synchronized (thread-safe).
		/// </summary>
		/// <value><b>true</b> if access to the <see cref="NavigationPaneCollection"/> is synchronized (thread-safe); otherwise, <b>false</b>.</value>
		public virtual bool IsSynchronized {
			get { 
				return false;
			}
		}

		/// <summary>
		/// Moves a <see cref="NavigationPane"/> to a new index.
		/// </summary>
		/// <param name="pane">The <see cref="NavigationPane"/> to move.</param>
		/// <param name="newIndex">The new index at which the <see cref="NavigationPane"/> should be placed.</param>
		public void MoveTo(NavigationPane pane, int newIndex) {
			navigationBarControls.SetChildIndex(pane, newIndex);
			panes.Remove(pane);
			panes.Insert(newIndex, pane);
			pane.NavigationBar.Invalidate(InvalidationLevels.Overlays | InvalidationLevels.Layout, InvalidationTypes.OnFullInvalidation);
		
		}

		/// <summary>
		/// Removes the specified <see cref="NavigationPane"/> from the collection.
		/// </summary>
		/// <param name="pane">The <see cref="NavigationPane"/> to remove.</param>
		public void Remove(NavigationPane pane) {
			navigationBarControls.Remove(pane);
		}

		/// <summary>
		/// Removes the <see cref="NavigationPane"/> at the specified index.
		/// </summary>
		/// <param name="index">The zero-based index of the <see cref="NavigationPane"/> to remove.</param>
		public void RemoveAt(int index) {
			navigationBarControls.RemoveAt(index);
		}
		
		/// <summary>
		/// Gets an object that can be used to synchronize access to the collection.
		/// </summary>
		/// <value>An object that can be used to synchronize access to the collection.</value>
		public virtual object SyncRoot {
			get { 
				return this;
			}
		}

		/// <summary>
		/// Gets the <see cref="NavigationPane"/> at the specified index.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException"><i>index</i> is less than zero.-or-<i>index</i> is equal to or greater than <see cref="NavigationPaneCollection.Count"/>.</exception>
		/// <param name="index">The zero-based index.</param>
		/// <value>The <see cref="NavigationPane"/> at the specified index.</value>
		public NavigationPane this[int index] {
			get { 
				return (NavigationPane)this.panes[index];
			}
			set { 
				throw new NotSupportedException();
			}
		}

		/// <summary>
		/// Gets the <see cref="NavigationPane"/> with the specified key.
		/// </summary>
		/// <param name="key">The key of the <see cref="NavigationPane"/> to locate.</param>
		/// <value>The <see cref="NavigationPane"/> with the specified key.</value>
		public NavigationPane this[string key] {
			get {
				int index = IndexOf(key);
				if (index != -1)
					return this[index];
				else
					return null;
			}
		}

		#endregion

	}

}
