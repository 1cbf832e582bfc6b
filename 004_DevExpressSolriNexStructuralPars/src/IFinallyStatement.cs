using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A finally statement node of the source model; LiteFinallyStatement is its lite form.
	/// </summary>
	public interface IFinallyStatement : IStatement {
		IEnumerable<IElement> GetBlockChildren();
	}
}
