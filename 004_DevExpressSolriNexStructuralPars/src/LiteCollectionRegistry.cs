/*
 * Maps a CollectionType value to a new, empty collection object of the matching class and returns
 * it through the ISerializableCollection interface. The caller gets a collection sized by its own
 * capacity hint, so knowing the kind and expected count up front is enough to build the container.
 * Every returned class must be convertible to ISerializableCollection for this code to compile.
 */
namespace DevExpress.SolriNex.StructuralParser
{
	/// <summary>
	/// Holds no state: the whole mapping lives in the one static switch, so adding a new
	/// CollectionType member needs a new case here or that kind yields null.
	/// </summary>
	internal class LiteCollectionRegistry
	{
		/// <summary>
		/// The capacity argument is passed straight through to each constructor, with one exception
		/// below, and nothing here checks that it is non-negative.
		/// </summary>
		public static ISerializableCollection CreateInstance(CollectionType collectionType, int capacity)
		{
			switch (collectionType)
			{
				case CollectionType.IElementCollection:
					return new IElementCollection(capacity);
				case CollectionType.LiteAttributeElementCollection:
					return new LiteAttributeElementCollection(capacity);
				case CollectionType.LiteCaseClauseCollection:
					return new LiteCaseClauseCollection(capacity);
				case CollectionType.LiteCaseStatementCollection:
					return new LiteCaseStatementCollection(capacity);
				case CollectionType.LiteExpressionCollection:
					return new LiteExpressionCollection(capacity);
				case CollectionType.LiteHtmlAttributeCollection:
					return new LiteHtmlAttributeCollection(capacity);
				case CollectionType.LiteJoinExpressionCollection:
					return new LiteJoinExpressionCollection(capacity);
				case CollectionType.LiteMemberElementCollection:
					return new LiteMemberElementCollection(capacity);
				case CollectionType.LiteNamespaceElementCollection:
					return new LiteNamespaceElementCollection(capacity);
				case CollectionType.LiteParameterElementCollection:
					return new LiteParameterElementCollection(capacity);
				case CollectionType.LiteProjectElementCollection:
					return new LiteProjectElementCollection(capacity);
				case CollectionType.LiteQueryIdentCollection:
					return new LiteQueryIdentCollection(capacity);
				case CollectionType.LiteSourceFileCollection:
					return new LiteSourceFileCollection(capacity);
				case CollectionType.LiteTypeElementCollection:
					return new LiteTypeElementCollection(capacity);
				case CollectionType.LiteTypeParameterCollection:
					return new LiteTypeParameterCollection(capacity);
				case CollectionType.LiteTypeParameterConstraintCollection:
					return new LiteTypeParameterConstraintCollection(capacity);
				case CollectionType.LiteTypeReferenceExpressionCollection:
					return new LiteTypeReferenceExpressionCollection(capacity);
				case CollectionType.LiteVariableDeclarationStatementCollection:
					return new LiteVariableDeclarationStatementCollection(capacity);
				case CollectionType.LiteXmlAttributeDeclarationCollection:
					return new LiteXmlAttributeDeclarationCollection(capacity);
				case CollectionType.LiteXmlContentParticleCollection:
					return new LiteXmlContentParticleCollection(capacity);
				case CollectionType.LiteElementCollection:
					// This branch calls the parameterless constructor, so the capacity hint is
					// dropped for LiteElementCollection only.
					return new LiteElementCollection();
				case CollectionType.TextRangeCollection:
					return new TextRangeCollection(capacity);
				case CollectionType.LiteCssSelectorCollection:
					return new LiteCssSelectorCollection(capacity);
				case CollectionType.LiteCssTermCollection:
					return new LiteCssTermCollection(capacity);
				case CollectionType.LiteCssExpressionCollection:
					return new LiteCssExpressionCollection(capacity);
				case CollectionType.LiteCssPropertyDeclarationCollection:
					return new LiteCssPropertyDeclarationCollection(capacity);
				case CollectionType.LiteCssElementCollection:
					return new LiteCssElementCollection(capacity);		
				// Any enum value without a case, including an integer cast to CollectionType that
				// names no member, returns null instead of throwing, so callers must check the
				// result.
				default:
					return null;		
			}
		}
	}
}
