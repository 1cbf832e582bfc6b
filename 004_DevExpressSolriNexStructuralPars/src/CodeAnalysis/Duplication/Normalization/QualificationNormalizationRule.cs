/*
 * Rewrites references inside one member into fully qualified forms, so that code which differs
 * only in how references are written normalizes to the same tree. ExecuteForMember asks the
 * normalizer for the member's resolved scope, collects every reference expression, and passes each
 * one through QualifyReference. Each reference tries three rewrites in turn: a type reference
 * becomes a fully built type reference, an element reference that resolves to a type becomes a
 * type reference, and an unqualified reference to a member of the enclosing type gets a `this`
 * qualifier. Every lookup reads the scope's reference-to-declaration mapping.
 */
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class QualificationNormalizationRule : SinglePassMemberNormalizationRule {
        /// <summary>
        /// Builds a type reference for the resolved type, then reduces it to a node kind shared
        /// with the original reference; a null result means no common type reference exists, and
        /// callers leave the reference unchanged.
        /// </summary>
        private ITypeReferenceExpression CreateTypeReference(IElement reference, IElement type) {
            ITypeReferenceExpression typeReference = SourceModelUtils.CreateTypeReferenceExpression(type, true);
            return NormalizationUtils.ReduceToCommonType(reference, typeReference) as ITypeReferenceExpression;
        }
        /// <summary>
        /// Looks the element up in the scope's reference-declaration mapping. It returns false when
        /// the scope, the element or the mapping is null, or when the mapping has no entry for the
        /// element, so callers can treat every failure the same way.
        /// </summary>
        bool TryGetElementFromScope(ScopeResolveResult resolvedScope, IElement element, out IElement result) {
            result = null;
            if (resolvedScope == null || element == null)
                return false;

            ReferenceDeclarationMapping mapping = resolvedScope.GetReferenceDeclarationMapping();
            if (mapping == null)
                return false;

            IElement resolvedType = mapping[element];
            if (resolvedType != null) {
                result = resolvedType;
                return true;
            }

            return false;
        }
        /// <summary>
        /// This and GetFirstDeclaration read the same mapping; they differ only in the reference
        /// type they accept, and each returns null when there is no entry.
        /// </summary>
        private IElement GetResolvedType(ScopeResolveResult resolvedScope, ITypeReferenceExpression typeRef) {
            IElement result;
            if (TryGetElementFromScope(resolvedScope, typeRef, out result))
                return result;
            return null;
        }
        private IElement GetFirstDeclaration(ScopeResolveResult resolvedScope, IReferenceExpression reference) {
            IElement result;
            if (TryGetElementFromScope(resolvedScope, reference, out result))
                return result;
            return null;
        }
        /// <summary>
        /// The three rewrites are tried in this order and the first one that succeeds ends the work
        /// on this reference. A type reference is therefore never given a `this` qualifier, and an
        /// element reference that names a type is never treated as a member access.
        /// </summary>
        private void QualifyReference(ScopeResolveResult resolvedScope, IElement reference) {
            if (QualifyTypeReference(resolvedScope, reference))
                return;

            if (QualifyElementReference(resolvedScope, reference))
                return;

            QualifyMemberReference(resolvedScope, reference);
        }
        private bool QualifyTypeReference(ScopeResolveResult resolvedScope, IElement reference) {
            ITypeReferenceExpression typeRef = reference as ITypeReferenceExpression;
            if (typeRef == null)
                return false;
            IElement resolvedType = GetResolvedType(resolvedScope, typeRef);
            if (resolvedType == null)
                return false;
            // References to void are left as written rather than rebuilt.
            if (ElementFilters.IsVoidType(resolvedType as ITypeElement))
                return false;
            ITypeReferenceExpression replacement = CreateTypeReference(reference, resolvedType);
            if (replacement == null)
                return false;
            NormalizationUtils.ReplaceChildElement(reference, replacement);
            return true;
        }
        private bool QualifyElementReference(ScopeResolveResult resolvedScope, IElement reference) {
            IElementReferenceExpression elementRef = reference as IElementReferenceExpression;
            if (elementRef == null)
                return false;
            IElement resolvedDeclaration = GetFirstDeclaration(resolvedScope, elementRef);
            if (resolvedDeclaration == null)
                return false;
            ITypeElement typeDeclaration = resolvedDeclaration as ITypeElement;
            if (typeDeclaration == null)
                return false;
            ITypeReferenceExpression replacement = CreateTypeReference(reference, typeDeclaration);
            if (replacement == null)
                return false;
            NormalizationUtils.ReplaceChildElement(reference, replacement);
            return true;
        }
        private IElement CreateThisQualifierForElementReference(IReferenceExpression reference) {
            IElementReferenceExpression elementRef = reference as IElementReferenceExpression;
            if (elementRef == null)
                return null;
            // The new node keeps the original name and logical range, so later steps still see the
            // same text position; only the `this` qualifier is added.
            IElement replacement = new QualifiedElementReference(
                ((IElement)reference).Name, NormalizationUtils.GetLogicalRange(reference));
            ((ReferenceExpressionBase)replacement).Qualifier = new ThisReferenceExpression();
            return replacement;
        }
        private IElement CreateThisQualifierForMethodReference(IReferenceExpression reference) {
            IMethodReferenceExpression methodRef = reference as IMethodReferenceExpression;
            if (methodRef == null)
                return null;
            IElement replacement = new MethodReferenceExpression(
                ((IElement)reference).Name, NormalizationUtils.GetLogicalRange(reference));
            ((ReferenceExpressionBase)replacement).Qualifier = new ThisReferenceExpression();
            return replacement;
        }
        /// <summary>
        /// The element-reference form is tried before the method-reference form, and each result is
        /// reduced to a node kind shared with the original before it is returned.
        /// </summary>
        private IElement CreateThisQualifier(IReferenceExpression reference) {
            IElement thisQualifier = CreateThisQualifierForElementReference(reference);
            if (thisQualifier != null)
                return NormalizationUtils.ReduceToCommonType(reference, thisQualifier);
            thisQualifier = CreateThisQualifierForMethodReference(reference);
            if (thisQualifier != null)
                return NormalizationUtils.ReduceToCommonType(reference, thisQualifier);
            return null;
        }
        private bool QualifyMemberReference(ScopeResolveResult resolvedScope, IElement reference) {
            IReferenceExpression memberRef = reference as IReferenceExpression;
            if (memberRef == null)
                return false;

            if (memberRef is ITypeReferenceExpression)
                return false;

            // A reference that already has a source expression, as in `obj.Value`, is already
            // qualified and is skipped.
            if (memberRef is IWithSource &&
                ((IWithSource)memberRef).Source != null)
                return false;

            IElement resolvedDeclaration = GetFirstDeclaration(resolvedScope, memberRef);
            if (resolvedDeclaration == null)
                return false;

            ITypeElement refParent = resolvedDeclaration.Parent as ITypeElement;
            if (refParent == null)
                return false;

            ITypeElement parentType = reference.ParentType;
            if (parentType == null)
                return false;

            // Only members declared directly in the type that contains the reference are
            // qualified. For example, inside class A, a bare `Count` whose declaration's parent is
            // A becomes `this.Count`. If the declaration's parent is not a type, or if the types
            // differ, nothing changes.
            if (TypeComparer.TypesAreEqual(resolvedScope.Resolver, refParent, parentType)) {
                IElement expr = CreateThisQualifier(memberRef);
                if (expr == null)
                    return false;

                NormalizationUtils.ReplaceChildElement(reference, expr);
                return true;
            }
            return false;
        }
        protected override IElement ExecuteForMember(IElement element) {
            IElementFilter filter = new ReferenceExpressionBaseFilter();
            ScopeResolveResult resolvedScope = Normalizer.RequestResolvedScope(element);
            IEnumerable references = ElementCollector.Collect(element, filter);
            // The references are copied into a list first because each qualification replaces
            // nodes in the tree being walked.
            List<IReferenceExpression> list = NormalizationUtils.ConvertToList<IReferenceExpression>(references);
            foreach (IReferenceExpression reference in list) {
                QualifyReference(resolvedScope, reference);
            }
            return element;
        }
    }
}
