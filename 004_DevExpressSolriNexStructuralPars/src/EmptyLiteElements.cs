/*
 * Provides one empty collection for each kind of child list that lite elements hand out. Each is
 * created once, when the class is first used, and is internal to this assembly. Every field except
 * two has an interface type and holds the matching Lite implementation; IElementCollection and
 * TextRangeCollection are constructed directly.
 */
namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The shared empty collections that lite elements without children of a kind report, so that no
	/// element allocates an empty list of its own.
	/// </summary>
	internal static class EmptyLiteElements {
		/// <summary>
		/// Because these lists are shared, they must stay empty. Readonly fixes only the reference,
		/// and IElementCollection has an Add method, so anything added here would appear in every
		/// element that returns this list.
		/// </summary>
		public static readonly IElementCollection EmptyIElementCollection = new IElementCollection();
		public static readonly IExpressionCollection EmptyIExpressionCollection = new LiteExpressionCollection();
		public static readonly IParameterElementCollection EmptyIParameterElementCollection = new LiteParameterElementCollection();
		public static readonly ITypeReferenceExpressionCollection EmptyITypeReferenceExpressionCollection = new LiteTypeReferenceExpressionCollection();
		public static readonly IAttributeElementCollection EmptyIAttributeElementCollection = new LiteAttributeElementCollection();
		public static readonly IMemberElementCollection EmptyIMemberElementCollection = new LiteMemberElementCollection();
		public static readonly ITypeParameterCollection EmptyITypeParameterCollection = new LiteTypeParameterCollection();
		public static readonly ITypeParameterConstraintCollection EmptyITypeParameterConstraintCollection = new LiteTypeParameterConstraintCollection();
		public static readonly ITypeElementCollection EmptyITypeElementCollection = new LiteTypeElementCollection();
		public static readonly INamespaceElementCollection EmptyINamespaceElementCollection = new LiteNamespaceElementCollection();
		public static readonly ISourceFileCollection EmptyISourceFileCollection = new LiteSourceFileCollection();
		/// <summary>
		/// The field's type is the concrete TextRangeCollection, so users of it get the class
		/// rather than an interface.
		/// </summary>
		public static readonly TextRangeCollection EmptyTextRangeCollection = new TextRangeCollection();
		public static readonly ICaseClauseCollection EmptyICaseClauseCollection = new LiteCaseClauseCollection();
		public static readonly ICaseStatementCollection EmptyICaseStatementCollection = new LiteCaseStatementCollection();
		public static readonly IVariableDeclarationStatementCollection EmptyIVariableDeclarationStatementCollection = new LiteVariableDeclarationStatementCollection();
		public static readonly IHtmlAttributeCollection EmptyIHtmlAttributeCollection = new LiteHtmlAttributeCollection();
		public static readonly IXmlAttributeDeclarationCollection EmptyIXmlAttributeDeclarationCollection = new LiteXmlAttributeDeclarationCollection();
		public static readonly IXmlContentParticleCollection EmptyIXmlContentParticleCollection = new LiteXmlContentParticleCollection();
	}
}
