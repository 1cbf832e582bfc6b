/*
 * Decides whether a reference expression or attribute refers to a given alias declaration. A
 * candidate must pass a name check and must not be the name of an alias directive itself. It is
 * then resolved by its signature with alias resolution switched on, and it counts only when the
 * result is an IAliasDeclaration that matches the target by alias name, file name and first name
 * range. Supports accepts alias declarations and namespace references marked as aliases.
 */
namespace DevExpress.SolriNex.StructuralParser {
	public class AliasDeclarationSearcher : SearcherBase {
		public AliasDeclarationSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if (declaration == null || element == null)
				return false;
			if ((!(element is IReferenceExpression)) && (!(element is IAttributeElement)))
				return false;
			if (!NamesMatch(element, declaration))
				return false;
			// Inside an alias namespace reference, the reference's own name expression is the
			// alias being declared, not a use of it, so it is excluded whether it matches by
			// object or by first name range.
			var namespaceReference = element.Parent as INamespaceReference;
			if (namespaceReference != null && namespaceReference.IsAlias) {
				var nameExpression = namespaceReference.NameExpression;
				if (nameExpression == element)
					return false;
				var nameExpressionRange = (SourceRange)nameExpression.FirstNameRange;
				var elementRange = (SourceRange)element.FirstNameRange;
				if (nameExpressionRange == elementRange)
					return false;
			}
			string fullSignature = string.Empty;
			if (element is IReferenceExpression)
				fullSignature = ((IReferenceExpression)element).FullSignature;
			// An element that is both kinds ends up with the attribute Name, because this
			// assignment runs last.
			if (element is IAttributeElement)
				fullSignature = ((IAttributeElement)element).Name;
			if (fullSignature == null || fullSignature.Length == 0)
				return false;
			// The option belongs to the resolver that every searcher shares, so it is forced on
			// only for this call and restored in finally, even when ResolveFirst throws.
			bool savedResolveAliases = Resolver.Options.ResolveAliases;
			Resolver.Options.ResolveAliases = true;
			try {
				IElement resolved = Resolver.ResolveFirst(element, fullSignature);
				if (!(resolved is IAliasDeclaration))
					return false;
				return DeclarationsMatch(declaration, resolved);
			} finally {
				Resolver.Options.ResolveAliases = savedResolveAliases;
			}
		}
		/// <summary>
		/// Two aliases match without being the same object when their names, the file names of
		/// their expressions and their first name ranges agree.
		/// </summary>
		protected override bool DeclarationsMatch(IElement first, IElement second) {
			var firstAlias = first as IAliasDeclaration;
			var secondAlias = second as IAliasDeclaration;
			if (firstAlias == null || secondAlias == null || firstAlias.AliasName != secondAlias.AliasName)
				return false;
			var firstExpression = firstAlias.Expression;
			var secondExpression = secondAlias.Expression;
			if (firstExpression == null || secondExpression == null || firstExpression.FirstFile == null || secondExpression.FirstFile == null)
				return false;
			if (firstExpression.FirstFile.Name != secondExpression.FirstFile.Name)
				return false;
			if (firstExpression.NameRanges == null || secondExpression.NameRanges == null)
				return false;
			if (firstExpression.NameRanges.Count == 0 || secondExpression.NameRanges.Count == 0)
				return false;
			if (firstExpression.NameRanges[0] != secondExpression.NameRanges[0])
				return false;
			return true;
		}
		public override bool Supports(IElement declaration) {
			var namespaceReference = declaration as INamespaceReference;
			if (namespaceReference != null && namespaceReference.IsAlias)
				return true;
			return (declaration is IAliasDeclaration);
		}
	}
}
