namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to the child elements of an XML value by name (x.&lt;name&gt;, Visual Basic).
	/// </summary>
	public interface IXmlElementReferenceExpression : IElementReferenceExpression {
	}
}
