/*
 * Models a function pointer type whose return type and parameters are detail nodes, so node
 * replacement must update both the return-type field and the parameter list.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A function pointer type (C++ int (*)(char, long)): the return type and the parameters are
	/// detail nodes.
	/// </summary>
	public class FunctionPointerTypeReference : TypeReferenceExpression {
		private Expression _ReturnType;
		private LanguageElementCollection _Parameters = new LanguageElementCollection();
		public FunctionPointerTypeReference(Expression returnType)
			: base(string.Empty) {
			ReturnType = returnType;
			// Classed as a pointer type reference, with an empty name passed to the base, since
			// the type has no name of its own.
			TypeReferenceType = TypeReferenceType.Pointer;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.FunctionPointerTypeReference; }
		}
		public Expression ReturnType {
			get { return _ReturnType; }
			set { SetDetail(ref _ReturnType, value); }
		}
		public LanguageElementCollection Parameters {
			get { return _Parameters; }
		}
		public int ParametersCount {
			get { return _Parameters.Count; }
		}
		public void AddParameter(Param parameter) {
			AddDetailNodeTo(_Parameters, parameter);
		}
		protected override void CopyLists() {
			base.CopyLists();
			// Swaps in the list CopyList returns for the one this instance started with; the
			// return type is a single field with no list to copy.
			_Parameters = CopyList(_Parameters);
		}
		protected override void OnNodeReplaced(LanguageElement oldNode, LanguageElement newNode) {
			base.OnNodeReplaced(oldNode, newNode);
			// Either the return type or a parameter may be the node replaced, so both are checked.
			_ReturnType = Replaced(_ReturnType, oldNode, newNode);
			ReplaceInList(_Parameters, oldNode, newNode);
		}
	}
}
