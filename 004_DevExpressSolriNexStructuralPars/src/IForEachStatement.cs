using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A for each statement node of the source model; LiteForEachStatement is its lite form.
	/// </summary>
	public interface IForEachStatement : IConditionalStatement {
		IExpression Expression { get; }
		IEnumerable<IElement> GetBlockChildren();
		IVariableDeclarationStatement LoopVariable { get; }
		IExpression NextExpression { get; }
	}
}
