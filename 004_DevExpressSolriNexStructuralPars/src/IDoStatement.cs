using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A do statement node of the source model; LiteDoStatement is its lite form.
	/// </summary>
	public interface IDoStatement : IStatement {
		IExpression Condition { get; }
		IEnumerable<IElement> GetBlockChildren();
	}
}
