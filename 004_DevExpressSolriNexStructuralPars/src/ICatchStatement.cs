using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A catch statement node of the source model; LiteCatchStatement is its lite form.
	/// </summary>
	public interface ICatchStatement : IConditionalStatement {
		IElement Condition { get; }
		IElement ExceptionVariable { get; }
		IEnumerable<IElement> GetBlockChildren();
	}
}
