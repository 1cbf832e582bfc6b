using System.Collections.Generic;
using System.Runtime.CompilerServices;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The siblings of elements as a search for locals walks them back (each earlier statement of
	/// a block, then the block's own earlier siblings): the children of each parent are listed once
	/// per resolve, so a step back is a lookup, not a walk of the parent's children.
	/// </summary>
	public class SiblingHelper {
		sealed class IdentityComparer : IEqualityComparer<IElement> {
			public static readonly IdentityComparer Instance = new IdentityComparer();
			public bool Equals(IElement x, IElement y) {
				return ReferenceEquals(x, y);
			}
			public int GetHashCode(IElement obj) {
				return RuntimeHelpers.GetHashCode(obj);
			}
		}
		readonly Dictionary<IElement, List<IElement>> _Children = new Dictionary<IElement, List<IElement>>(IdentityComparer.Instance);
		readonly Dictionary<IElement, int> _Positions = new Dictionary<IElement, int>(IdentityComparer.Instance);

		List<IElement> GetChildren(IElement parent) {
			List<IElement> children;
			if (_Children.TryGetValue(parent, out children))
				return children;
			children = new List<IElement>();
			foreach (IElement child in parent.AllChildren)
				if (child != null) {
					_Positions[child] = children.Count;
					children.Add(child);
				}
			_Children.Add(parent, children);
			return children;
		}
		/// <summary>
		/// The child of the same parent just before the element; null for the first child or an
		/// element without a parent.
		/// </summary>
		public IElement GetPreviousSibling(IElement element) {
			if (element == null || element.Parent == null)
				return null;
			List<IElement> children = GetChildren(element.Parent);
			int position;
			if (!_Positions.TryGetValue(element, out position) || position >= children.Count || !ReferenceEquals(children[position], element))
				return element.PreviousSibling;
			return position == 0 ? null : children[position - 1];
		}
		/// <summary>
		/// Forgets the children listed for the parent (they changed).
		/// </summary>
		public void Clear(IElement parent) {
			List<IElement> children;
			if (parent == null || !_Children.TryGetValue(parent, out children))
				return;
			foreach (IElement child in children)
				_Positions.Remove(child);
			_Children.Remove(parent);
		}
	}
}
