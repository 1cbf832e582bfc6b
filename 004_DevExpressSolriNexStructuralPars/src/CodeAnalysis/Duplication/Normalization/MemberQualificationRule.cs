/*
 * Rewrites a reference to a member of the enclosing type into an explicit this-qualified form, so
 * code with and without "this." normalizes alike. Supports admits element references that are not
 * type references and whose Source is null. Execute resolves the reference's first declaration and
 * compares the declaration's parent type with the type containing the reference. Only when they
 * are equal does it build a new qualified node; every other path returns the input unchanged. The
 * rule runs in a single recursive post-order pass.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization
{
    public class MemberQualificationRule : NormalizationRule
    {
        public MemberQualificationRule()
            : base ()
        {
        }

        /// <summary>
        /// Returns null for anything that is not an element reference, letting the caller try the
        /// method form next; the new node keeps the original name and logical range.
        /// </summary>
        IElement CreateThisQualifierForElementReference(IReferenceExpression reference)
        {
            IElementReferenceExpression elementReference = reference as IElementReferenceExpression;
            if (elementReference == null)
                return null;

            QualifiedElementReference q = new QualifiedElementReference(reference.Name, reference.GetLogicalRange());
            q.Qualifier = new ThisReferenceExpression();
            return q;
        }

        IElement CreateThisQualifierForMethodReference(IReferenceExpression reference)
        {
            IMethodReferenceExpression methodReference = reference as IMethodReferenceExpression;
            if (methodReference == null)
                return null;

            MethodReferenceExpression q = new MethodReferenceExpression(reference.Name, reference.GetLogicalRange());
            q.Qualifier = new ThisReferenceExpression();
            return q;
        }

        /// <summary>
        /// The element form is tried before the method form, and ReduceToCommonType is called on
        /// the original reference with the new node. Null means neither form applied, and Execute
        /// then keeps the original element.
        /// </summary>
        IElement CreateThisQualifier(IReferenceExpression reference)
        {
            IElement result = CreateThisQualifierForElementReference(reference);
            if (result != null)
                return reference.ReduceToCommonType(result);
            result = CreateThisQualifierForMethodReference(reference);
            if (result != null)
                return reference.ReduceToCommonType(result);
            return null;
        }

        public override IElement Execute(IElement element)
        {
            IReferenceExpression r = element as IReferenceExpression;
            if (r == null)
                return element;
            SourceTreeResolver resolver = new SourceTreeResolver();
            IElement declaration = resolver.FindFirstDeclaration(r);
            if (declaration == null)
                return element;
            // Only declarations whose direct parent is a type element are treated as members here.
            ITypeElement containerType = declaration.Parent as ITypeElement;
            if (containerType == null)
                return element;

            ITypeElement referenceType = element.ParentType;
            if (referenceType == null)
                return element;

            // Types are compared through the resolver rather than by object identity.
            if (TypeComparer.TypesAreEqual(resolver, containerType, referenceType))
            {
                IElement result = CreateThisQualifier(r);
                if (result == null)
                    return element;
                else
                    return result;
            }

            return element;
        }

        public override bool Supports(IElement element)
        {
            if (null == element)
                return false;
            if (!(element is IElementReferenceExpression))
                return false;
            // Type references are also element references, so this check keeps type names from
            // ever being qualified.
            if (element is ITypeReferenceExpression)
                return false;
            // Elements that do not implement IWithSource are rejected, as are those with a
            // non-null Source.
            IWithSource w = element as IWithSource;
            return w != null && w.Source == null;
        }

        /// <summary>
        /// Post-order means an element's children are visited before the element itself.
        /// </summary>
        public override SourceTreeEnumerationMode EnumerationMode
        {
            get { return SourceTreeEnumerationMode.SingleRecursivePostOrderPass; }
        }
    }
}
