using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A case statement node of the source model; LiteCaseStatement is its lite form.
	/// </summary>
	public interface ICaseStatement : IStatement {
		ICaseClausesList CaseClauses { get; }
		IExpression Expression { get; }
		IEnumerable<IElement> GetBlockChildren();
		bool IsDefault { get; }
	}
}
