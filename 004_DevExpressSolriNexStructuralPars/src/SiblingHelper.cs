using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Walks the nodes before a node in its parent (nearest first), as a local declaration lookup
	/// does from a reference outwards; each parent's children are listed once and kept for the
	/// next lookups of the same resolve.
	/// </summary>
	public class SiblingHelper {
		readonly Dictionary<IElement, List<IElement>> _Children = new Dictionary<IElement, List<IElement>>();

		List<IElement> GetChildren(IElement parent) {
			List<IElement> children;
			if(_Children.TryGetValue(parent, out children))
				return children;
			children = new List<IElement>();
			IElementCollection nodes = parent.Children;
			if(nodes != null)
				foreach(IElement node in nodes)
					children.Add(node);
			_Children[parent] = children;
			return children;
		}
		public IEnumerable<IElement> GetPreviousSiblings(IElement element) {
			if(element == null || element.Parent == null)
				yield break;
			List<IElement> children = GetChildren(element.Parent);
			int index = children.IndexOf(element);
			for(int i = index - 1; i >= 0; i--)
				yield return children[i];
		}
		public void Clear() {
			_Children.Clear();
		}
	}
}
