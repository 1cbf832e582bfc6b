namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A xml expression node of the source model; LiteXmlExpression is its lite form.
	/// </summary>
	public interface IXmlExpression : IExpression {
	}
}
