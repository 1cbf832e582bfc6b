/*
 * Decides which elements are candidates for the undeclared-reference check. Attributes,
 * constructor initializers and member initializers are accepted outright; any other element is
 * accepted only if it is a reference expression that is not a built-in type, not a type reference
 * with a non-None TypeReferenceType, not a nullable type reference, and not an XML element or XML
 * attribute reference. Every other element is rejected.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public class DeclarationReferenceFilter : ElementFilterBase
    {
        public DeclarationReferenceFilter()
        {
        }

        /// <summary>
        /// A null reference gives false; each listed exclusion rejects the reference on its own,
        /// and only a reference that passes all of them is accepted.
        /// </summary>
        bool CanCheckUndeclaredReference(IReferenceExpression reference)
        {
            if (reference == null)
                return false;
            if (ParserServices.IsBuiltInType(reference))
                return false;
            ITypeReferenceExpression typeRef = reference as ITypeReferenceExpression;
            if (typeRef != null && typeRef.TypeReferenceType != TypeReferenceType.None)
                return false;
            if (typeRef != null && typeRef.IsNullable)
                return false;
            if (reference is IXmlElementReferenceExpression)
                return false;
            if (reference is IXmlAttributeReferenceExpression)
                return false;
            return true;
        }

        /// <summary>
        /// The three early accepts are tested before the reference cast, so these elements pass
        /// without any of the reference checks.
        /// </summary>
        public override bool Apply(IElement element)
        {
            if (element is IAttributeElement)
                return true;
            if (element is IConstructorInitializerElement)
                return true;
            IMemberInitializerExpression memberInitializer = element as IMemberInitializerExpression;
            if (memberInitializer != null)
                return true;

            IReferenceExpression reference = element as IReferenceExpression;
            if (reference == null)
                return false;
            if (!CanCheckUndeclaredReference(reference))
                return false;
            return true;
        }
    }
}
