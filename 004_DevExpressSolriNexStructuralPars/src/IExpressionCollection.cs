namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The expressions of an element, such as the arguments of a call.
	/// </summary>
	public interface IExpressionCollection : System.Collections.ICollection {
		int Count { get; }
		IExpression this[int index] { get; }
		int IndexOf(IExpression t);
	}
}
