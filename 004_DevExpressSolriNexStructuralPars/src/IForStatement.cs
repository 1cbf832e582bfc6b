using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A for statement node of the source model; LiteForStatement is its lite form.
	/// </summary>
	public interface IForStatement : IConditionalStatement {
		IExpression Condition { get; }
		IEnumerable<IElement> GetBlockChildren();
		IExpressionCollection Incrementors { get; }
		IElementCollection Initializers { get; }
		IExpressionCollection NextExpressions { get; }
		IExpression StepExpression { get; }
		IExpression ToExpression { get; }
	}
}
