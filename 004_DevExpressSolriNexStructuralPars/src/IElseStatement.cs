using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An else statement node of the source model; LiteElseStatement is its lite form.
	/// </summary>
	public interface IElseStatement : IConditionalStatement {
		IEnumerable<IElement> GetBlockChildren();
	}
}
