namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Changes an element in place: its name, its children and its fake-node flag.
	/// </summary>
	public interface IElementModifier {
		void SetName(string name);
		void SetParent(IElement parent);
		void InsertChild(int index, IElement child);
		void ReplaceChild(IElement oldNode, IElement newNode);
		void SetFakeNode(bool isFakeNode);
	}
}
