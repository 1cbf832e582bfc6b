using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A with statement node of the source model; LiteWithStatement is its lite form.
	/// </summary>
	public interface IWithStatement : IStatement {
		IExpression Expression { get; }
		IEnumerable<IElement> GetBlockChildren();
	}
}
