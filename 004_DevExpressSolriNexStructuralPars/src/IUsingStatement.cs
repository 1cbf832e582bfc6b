using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An using statement node of the source model; LiteUsingStatement is its lite form.
	/// </summary>
	public interface IUsingStatement : IStatement {
		IEnumerable<IElement> GetBlockChildren();
		IElementCollection Initializers { get; }
	}
}
