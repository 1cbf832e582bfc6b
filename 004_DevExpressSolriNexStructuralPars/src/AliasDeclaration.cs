namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// A using alias as the resolver declares it (using Name = Expression;): what the alias stands
	/// for is kept as written, not as a node of this element.
	/// </summary>
	public class AliasDeclaration : LanguageElement, IAliasDeclaration {
		readonly IExpression _Expression;
		public AliasDeclaration(string aliasName, IExpression expression) {
			Name = aliasName;
			_Expression = expression;
		}
		public override LanguageElementType ElementType {
			get { return LanguageElementType.NamespaceReference; }
		}
		public string AliasName {
			get { return Name; }
		}
		public IExpression Expression {
			get { return _Expression; }
		}
	}
}
