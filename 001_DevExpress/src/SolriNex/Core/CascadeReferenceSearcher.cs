/*
 * Collects the references to an element within a scope and, when that element is a type, follows
 * them on to the members that depend on the type. FindCascadeReferences gets the direct references
 * from ReferenceSearcher.FindLiteReferences. For each reference, GetCascadeMember picks the
 * enclosing member, and IsCascadeMember keeps it only if the reference is that member's base type,
 * its declared type or a parameter type. The search then recurses on each kept member, and all
 * results go into one collection. The class holds no state between calls.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using System.Diagnostics;

namespace DevExpress.SolriNex.Core
{
    public class CascadeReferenceSearcher
    {
        private IElementCollection FindReferences(IElement scope, IElement element)
        {
            Debug.Assert(scope != null);
            Debug.Assert(element != null);
            ReferenceSearcher referenceSearcher = new ReferenceSearcher();
            IElementCollection result = referenceSearcher.FindLiteReferences(scope, element);
            return result;
        }

        /// <summary>
        /// Falls back to an enclosing field when ParentMember is null, so a reference that sits
        /// inside a field declaration can still be tied to that field.
        /// </summary>
        private IMemberElement GetParentMember(IElement element)
        {
            Debug.Assert(element != null);
            IMemberElement result = element.ParentMember;
            if(result == null)
                result = element.GetParent(LanguageElementType.Field) as IFieldElement;
            return result;
        }

        /// <summary>
        /// Returns the member that contains the reference only when the reference links that member
        /// to the searched type; otherwise it returns null, and that reference ends the cascade.
        /// </summary>
        private IElement GetCascadeMember(IElement reference)
        {
            if (reference == null)
                return null;
            IMemberElement member = GetParentMember(reference);
            if (IsCascadeMember(member, reference))
            {
                return member;
            }
            return null;
        }
        private bool IsCascadeMember(IMemberElement member, IElement reference)
        {
            if (member == null)
                return false;

            // Only type references can start a cascade, so any other kind of reference yields
            // false before the three checks run.
            ITypeReferenceExpression typeReference = reference as ITypeReferenceExpression;
            if (typeReference == null)
                return false;
            if (IsBaseType(member, typeReference))
                return true;
            if (HasType(member, typeReference))
                return true;
            if(HasParameterWithType(member, typeReference))
                return true;
            return false;
        }

        

        /// <summary>
        /// The primary ancestor is compared with == on interface types, which means reference
        /// identity. The check only matches this exact reference node, not any reference to the
        /// same type.
        /// </summary>
        private bool IsBaseType(IMemberElement member, ITypeReferenceExpression reference)
        {
            if (member == null || reference == null)
                return false;
            ITypeElement typeElement = member as ITypeElement;
            if (typeElement == null)
                return false;
            if (typeElement.PrimaryAncestor == reference)
                return true;
            ITypeReferenceExpressionCollection ancestors = typeElement.SecondaryAncestors;
            if (ancestors == null)
                return false;
            return ancestors.IndexOf(reference) >= 0;
        }

        /// <summary>
        /// Takes IElement rather than IMemberElement so that HasParameterWithType can reuse it for
        /// parameters. As in IsBaseType, the match is by identity of the reference node.
        /// </summary>
        private bool HasType(IElement member, ITypeReferenceExpression reference)
        {
            if (member == null || reference == null)
                return false;
            IHasType variable = member as IHasType;
            if (variable != null && variable.Type == reference)
                return true;
            return false;
        }

        /// <summary>
        /// Stops at the first parameter whose declared type is this reference node. Members without
        /// parameters, or with a null Parameters collection, return false.
        /// </summary>
        private bool HasParameterWithType(IMemberElement member, ITypeReferenceExpression reference)
        {
            if (member == null || reference == null)
                return false;
            IWithParameters withParams = member as IWithParameters;
            if (withParams == null)
                return false;
            IParameterElementCollection parameters = withParams.Parameters;
            if (parameters == null)
                return false;
            foreach (IParameterElement parameter in parameters)
            {
                if (HasType(parameter, reference))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// The result always holds the direct references first, followed by the references found
        /// through the cascade. It is never null, even when FindLiteReferences returns null.
        /// </summary>
        public IElementCollection FindCascadeReferences(IElement scope, IElement element)
        {
            IElementCollection result = new IElementCollection();
            
            IElementCollection references = FindReferences(scope, element);
            
            if (references != null)
                result.AddRange(references);
            // Only a type element cascades. A member found as a cascade member that is a method or
            // field is searched once, and the recursion on it stops here.
            if(!(element is ITypeElement) || references == null)
                return result;

            foreach (IElement reference in references)
            {
                IElement cascadeMember = GetCascadeMember(reference);
                if (cascadeMember != null)
                {
                    // For class B : A, searching A finds the "A" in B's base list, so B becomes a
                    // cascade member and references to B are added, and then types derived from B.
                    // A method with a parameter of type A adds the method's references and stops
                    // there.
                    IElementCollection cascadeReferences = FindCascadeReferences(scope, cascadeMember);
                    if (cascadeReferences != null)
                    {
                        result.AddRange(cascadeReferences);
                    }
                }
            }
            return result;
        }
    }
}
