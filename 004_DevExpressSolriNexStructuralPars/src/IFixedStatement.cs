using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A fixed statement node of the source model; LiteFixedStatement is its lite form.
	/// </summary>
	public interface IFixedStatement : IStatement {
		IEnumerable<IElement> GetBlockChildren();
		IVariableDeclarationStatementCollection Initializers { get; }
	}
}
