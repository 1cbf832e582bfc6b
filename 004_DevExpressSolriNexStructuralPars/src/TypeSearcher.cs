/*
 * Matches references to type declarations accepted by TypeDeclarationFilter. Names are compared
 * first, with fallbacks for built-in types, attribute names and ASPX tag fields. The element must
 * then be a type reference whose resolved target, after a constructor is mapped to its type,
 * matches the declaration.
 */
using DevExpress.SolriNex.Core;
namespace DevExpress.SolriNex.StructuralParser {
	public class TypeSearcher : SearcherBase {
		#region Fields
		private TypeDeclarationFilter _TypeDeclarationFilter;
		#endregion
		public TypeSearcher(ISourceTreeResolver resolver)
			: base(resolver) {
			_TypeDeclarationFilter = new TypeDeclarationFilter();
		}
		#region Implementation
		/// <summary>
		/// Accepts a match on the declaration's plain name, its full name or its root-namespace
		/// full name, so a reference may be written as Foo or as N.Foo.
		/// </summary>
		bool DefaultNameMatch(IElement element, IElement declaration) {
			return
				NamesMatch(element, declaration) ||
				NamesMatch(element, declaration.FullName) ||
				NamesMatch(element, declaration.RootNamespaceFullName);
		}
		/// <summary>
		/// Uses the active project, or else the element's project. When the element names a
		/// built-in type and the direct comparison fails, both sides are reduced by GetSimpleName
		/// and compared with that project's case-sensitivity rule.
		/// </summary>
		bool TypeNamesMatch(IElement element, IElement declaration) {
			IProjectElement targetProject = ActiveProject;
			if(targetProject == null)
				targetProject = element.Project;
			bool res = DefaultNameMatch(element, declaration);
			if(res)
				return true;
			if(targetProject == null || !targetProject.IsBuiltInType(element, element.Name))
				return false;
			string leftSimpleName = LiteModelUtils.GetSimpleName(targetProject, element);
			string rightSimpleName = LiteModelUtils.GetSimpleName(targetProject, declaration);
			return LiteModelUtils.NamesMatch(leftSimpleName, rightSimpleName, targetProject.IsCaseSensitive(element));
		}
		bool IsTypeReference(IElement element) {
			if(element == null)
				return false;
			bool res = DeclarationTester.IsTypeReference(element);
			// In languages that support root members, method reference expressions are also
			// treated as possible type references.
			if(ParserServices.SupportsRootMembers(element))
				return res || element is IMethodReferenceExpression;
			return res;
		}
		/// <summary>
		/// Accepts only a bare name or a name qualified by another reference; a source of any other
		/// expression kind is rejected.
		/// </summary>
		private bool IsValidTypeReference(IReferenceExpression reference) {
			if(reference == null)
				return false;
			return reference.Source == null || reference.Source is IReferenceExpression;
		}
		#endregion
		protected override bool CheckElement(IElement element, IElement declaration) {
			if(element == null || declaration == null)
				return false;
			if(!TypeNamesMatch(element, declaration)) {
				// An attribute usage whose name doesn't match directly is retried with the name
				// that FormAttributeName builds from it.
				if(element is IAttributeElement) {
					string attributeName = SourceTreeResolver.FormAttributeName((IAttributeElement)element);
					if(!NamesMatch(declaration, attributeName))
						return false;
				}
				else {
					// An ASPX tag field returns here: its resolved type or namespace decides the
					// match, and the reference checks below are skipped.
					IFieldElement field = element as IFieldElement;
					if(field == null || !field.IsAspxTag)
						return false;
					IElement elementType = Resolver.FindTypeOrNamespace(element);
					if(elementType == null)
						return false;
					return DeclarationsMatch(elementType, declaration);
				}
			}
			if(!IsTypeReference(element))
				return false;
			if(element is IAttributeElement) {
				IElement type = Resolver.FindFirstElementDeclaration(element);
				if(type == null)
					return false;
				return DeclarationsMatch(declaration, type);
			}
			if(!(element is IExpression))
				return false;
			IExpression expression = (IExpression)element;
			if(Resolver.IsAttributeMemberAssignment(expression))
				return false;
			IElement link = null;
			if(expression is ITypeReferenceExpression) {
				link = Resolver.ResolveExpression(expression);
				// A type reference in a field declaration that ResolveExpression cannot resolve is
				// looked up as a type or namespace instead.
				if(link == null && expression.Parent is IFieldElement)
					link = Resolver.FindTypeOrNamespace(expression);
			}
			else if(expression is IReferenceExpression) {
				IReferenceExpression reference = (IReferenceExpression)expression;
				if(!IsValidTypeReference(reference))
					return false;
				// A name that resolves to a local declaration refers to the local, not to a type.
				link = Resolver.FindLocalDeclaration(element);
				if(link != null)
					return false; // Can't be both
				// Resolution by full signature is tried first, and the first-declaration lookup is
				// the fallback.
				link = Resolver.ResolveType(element, reference.FullSignature);
				if(link == null)
					link = Resolver.FindFirstElementDeclaration(element);
			}
			if(link == null)
				return false;
			if(!Resolver.IsTypeReference(link, expression))
				return false;
			// A reference that resolves to a constructor counts as a reference to the type that
			// declares it.
			if(DeclarationTester.IsConstructor(link))
				link = link.ParentType;
			return DeclarationsMatch(declaration, link);
		}
		public override bool Supports(IElement declaration) {
			return _TypeDeclarationFilter.Apply(declaration);
		}
	}
}
