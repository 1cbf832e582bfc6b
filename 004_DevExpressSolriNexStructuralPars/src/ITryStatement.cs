using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A try statement node of the source model; LiteTryStatement is its lite form.
	/// </summary>
	public interface ITryStatement : IStatement {
		IEnumerable<IElement> GetBlockChildren();
	}
}
