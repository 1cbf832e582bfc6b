namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of a stored element collection, written as a byte before its items so that
	/// LiteCollectionRegistry can create the same collection class when it is read back.
	/// </summary>
	public enum CollectionType : byte {
		IElementCollection,
		LiteAttributeElementCollection,
		LiteCaseClauseCollection,
		LiteCaseStatementCollection,
		LiteCssElementCollection,
		LiteCssExpressionCollection,
		LiteCssPropertyDeclarationCollection,
		LiteCssSelectorCollection,
		LiteCssTermCollection,
		LiteElementCollection,
		LiteExpressionCollection,
		LiteHtmlAttributeCollection,
		LiteJoinExpressionCollection,
		LiteMemberElementCollection,
		LiteNamespaceElementCollection,
		LiteParameterElementCollection,
		LiteProjectElementCollection,
		LiteQueryIdentCollection,
		LiteSourceFileCollection,
		LiteTypeElementCollection,
		LiteTypeParameterCollection,
		LiteTypeParameterConstraintCollection,
		LiteTypeReferenceExpressionCollection,
		LiteVariableDeclarationStatementCollection,
		LiteXmlAttributeDeclarationCollection,
		LiteXmlContentParticleCollection,
		TextRangeCollection,
		// LiteElementCollection reports itself as Lite; it reads back as the same class.
		Lite = LiteElementCollection,
	}
}
