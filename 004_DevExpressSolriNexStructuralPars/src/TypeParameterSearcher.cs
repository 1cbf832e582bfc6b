/*
 * Finds references to a generic type parameter. A candidate must match by name and be an
 * expression that implements IWithSource with no Source set. It must then resolve to a declaration
 * that the overridden DeclarationsMatch accepts, and that override puts an owner check ahead of
 * the inherited comparison.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
    public class TypeParameterSearcher : SearcherBase {
        public TypeParameterSearcher(ISourceTreeResolver resolver)
            : base(resolver) {
        }
        bool IsSuitableForTypeParameterReference(IElement element) {
            if (!(element is IExpression))
                return false;
            if (!(element is IWithSource))
                return false;
            IWithSource expression = (IWithSource)element;
            if (expression.Source != null)
                return false;
            return true;
        }
        /// <summary>
        /// Both sides must be type parameters whose owners are generic elements; identical owners
        /// match at once, otherwise the owners must match as declarations and have the same type
        /// parameter names.
        /// </summary>
        bool CheckTypeParameterParents(IElement first, IElement second) {
            ITypeParameter firstParam = first as ITypeParameter;
            ITypeParameter secondParam = second as ITypeParameter;
            if (firstParam == null || secondParam == null)
                return false;
            IGenericElement firstGenericElement = firstParam.Parent as IGenericElement;
            IGenericElement secondGenericElement = secondParam.Parent as IGenericElement;
            if (firstGenericElement == null || secondGenericElement == null)
                return false;
            if (firstGenericElement == secondGenericElement)
                return true;
            return base.DeclarationsMatch(firstGenericElement, secondGenericElement) && CheckTypeParameters(firstGenericElement, secondGenericElement);
        }
        /// <summary>
        /// The parameter lists must have equal length and equal names position by position: owners
        /// declared as Foo&lt;T, U&gt; in two places match, while Foo&lt;T&gt; against
        /// Foo&lt;U&gt;, or Foo&lt;T&gt; against Foo&lt;T, U&gt;, fails.
        /// </summary>
        bool CheckTypeParameters(IGenericElement first, IGenericElement second) {
            if (first == null || second == null)
                return false;
            ITypeParameterCollection firstParameters = first.TypeParameters;
            ITypeParameterCollection secondParameters = second.TypeParameters;
            if (firstParameters == null || secondParameters == null)
                return false;
            if (firstParameters.Count != secondParameters.Count)
                return false;
            int count = firstParameters.Count;
            for (int i = 0; i < count; i++) {
                ITypeParameter firstParameter = firstParameters[i];
                ITypeParameter secondParameter = secondParameters[i];
                if (!NamesMatch(firstParameter, secondParameter))
                    return false;
            }
            return true;
        }
        protected override bool DeclarationsMatch(IElement first, IElement second, bool checkOverriden) {
            // Identity is checked first, so a declaration compared with itself skips the owner
            // checks.
            if (first == second)
                return true;
            if (!CheckTypeParameterParents(first, second))
                return false;
            return base.DeclarationsMatch(first, second, checkOverriden);
        }
        protected override bool CheckElement(IElement element, IElement declaration) {
            if (declaration == null || element == null)
                return false;
            if (!NamesMatch(element, declaration))
                return false;
            // The name comparison runs before this test and the resolver call, so a name mismatch
            // is rejected without resolving anything.
            if (!IsSuitableForTypeParameterReference(element))
                return false;
            IElement elementDeclaration = Resolver.FindFirstDeclaration((IExpression)element);
            return DeclarationsMatch(declaration, elementDeclaration);
        }
        public override bool Supports(IElement declaration) {
            return declaration is ITypeParameter;
        }
    }
}
