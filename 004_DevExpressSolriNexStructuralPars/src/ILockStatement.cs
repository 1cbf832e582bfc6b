using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A lock statement node of the source model; LiteLockStatement is its lite form.
	/// </summary>
	public interface ILockStatement : IStatement {
		IExpression Expression { get; }
		IEnumerable<IElement> GetBlockChildren();
	}
}
