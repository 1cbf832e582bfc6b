/*
 * Finds references to a type that appear in another type's base-type list. Only solutions,
 * projects, types and namespaces have their children searched. An element counts only when it is
 * the primary or a secondary ancestor of its parent type and the TypeSearcher checks also accept
 * it.
 */
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.StructuralParser {
	public class DescendantReferencesSearcher : TypeSearcher {
		public DescendantReferencesSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
		}
		#region Implementation
		bool IsUsedAsBaseType(IElement element) {
			return IsUsedAsBaseType(element.ParentType, element);
		}
		/// <summary>
		/// Compares by reference identity, so the element must be the ancestor expression object
		/// itself, not a same-named one.
		/// </summary>
		bool IsUsedAsBaseType(ITypeElement type, IElement element) {
			if(type == null || element == null)
				return false;
			if(type.PrimaryAncestor == element)
				return true;
			ITypeReferenceExpressionCollection ancestors = type.SecondaryAncestors;
			if(ancestors == null || ancestors.Count == 0)
				return false;
			int count = ancestors.Count;
			for(int i = 0; i < count; i++) {
				if(ancestors[i] == element)
					return true;
			}
			return false;
		}
		#endregion
		protected override bool CheckChildren(IElement declaration) {
			if(declaration is ISolutionElement || declaration is IProjectElement)
				return true;
			return ElementFilters.IsTypeOrNamespace(declaration);
		}
		protected override bool CheckElement(IElement element, IElement declaration) {
			if(element == null || declaration == null)
				return false;
			if(!IsUsedAsBaseType(element))
				return false;
			return base.CheckElement(element, declaration);
		}
	}
}
