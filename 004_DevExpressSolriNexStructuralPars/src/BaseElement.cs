namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The root of the full tree's classes: what every node can do to be copied. LanguageElement
	/// copies a node with its subtree; a class that holds more than its fields (a project, an
	/// assembly reference) creates the copy and fills it with CloneDataFrom.
	/// </summary>
	public abstract class BaseElement {
		public abstract BaseElement Clone(ElementCloneOptions options);
		/// <summary>
		/// The element's children, and the parts it is made of (its detail nodes).
		/// </summary>
		public abstract string Name { get; set; }
		public abstract NodeList Nodes { get; }
		public abstract NodeList DetailNodes { get; }
		protected virtual void CloneDataFrom(BaseElement source, ElementCloneOptions options) {
		}
		/// <summary>
		/// Lets go of what the element holds of a tree that is being discarded (LanguageElement: its
		/// subtree's links), so that a part of it still held elsewhere keeps no more of it alive.
		/// </summary>
		public virtual void CleanUpOwnedReferences() {
		}
	}
}
