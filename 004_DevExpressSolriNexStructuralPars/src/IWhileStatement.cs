using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A while statement node of the source model; LiteWhileStatement is its lite form.
	/// </summary>
	public interface IWhileStatement : IStatement {
		IExpression Condition { get; }
		IEnumerable<IElement> GetBlockChildren();
	}
}
