using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An if statement node of the source model; LiteIfStatement is its lite form.
	/// </summary>
	public interface IIfStatement : IConditionalStatement {
		IExpression Condition { get; }
		IStatement ElseStatement { get; }
		IEnumerable<IElement> GetBlockChildren();
		bool HasElseStatement { get; }
	}
}
