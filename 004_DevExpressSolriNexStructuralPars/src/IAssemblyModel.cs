namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The model of a referenced assembly, built from its metadata.
	/// </summary>
	public partial interface IAssemblyModel : IElement {
		string[] FriendAssemblyNames { get; }
		/// <summary>
		/// The reference the model was read for.
		/// </summary>
		IAssemblyReference Assembly { get; }
		IElement FindElementByFullName(string fullName, bool caseSensitive);
		void CompleteElement(IElement element, bool full);
		void CompleteElementIfNeeded(IElement element);
		void CompleteElementIfNeeded(IElement element, string fullName);
	}
}
