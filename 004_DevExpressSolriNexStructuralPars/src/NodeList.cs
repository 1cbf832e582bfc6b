using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The untyped list of nodes the element collections build on. DeepClone copies the list into a
	/// new instance of the same class (CreateInstance) with every element cloned.
	/// </summary>
	public class NodeList : ArrayList {
		/// <summary>
		/// The shared list of an element without nodes; nothing is to be added to it.
		/// </summary>
		public static readonly NodeList Empty = new NodeList();
		public NodeList() {
		}
		public NodeList(int capacity)
			: base(capacity) {
		}
		/// <summary>
		/// A plain list of the nodes (empty for none).
		/// </summary>
		public static ArrayList ToArrayList(NodeList list) {
			return list == null ? new ArrayList() : new ArrayList(list);
		}
		protected virtual NodeList CreateInstance() {
			return new NodeList();
		}
		public NodeList DeepClone() {
			return DeepClone(ElementCloneOptions.Default);
		}
		public NodeList DeepClone(ElementCloneOptions options) {
			NodeList result = CreateInstance();
			for(int i = 0; i < Count; i++) {
				IElement element = this[i] as IElement;
				result.Add(element != null ? element.Clone(options) : this[i]);
			}
			return result;
		}
	}
}
