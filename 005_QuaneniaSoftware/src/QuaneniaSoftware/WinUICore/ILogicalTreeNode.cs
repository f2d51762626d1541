using System.Collections;

namespace QuaneniaSoftware.WinUICore {

	/// <summary>
	/// A node of the tree of elements.
	/// </summary>
	public interface ILogicalTreeNode {
		IList Children { get; }
		object Parent { get; }
	}
}
