namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A reference to an attribute of an XML value by name (x.@name, Visual Basic).
	/// </summary>
	public interface IXmlAttributeReferenceExpression : IElementReferenceExpression {
	}
}
