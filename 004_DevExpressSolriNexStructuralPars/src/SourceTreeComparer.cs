/*
 * Compares two parsed element trees and reports their differences as a CodeDifferenceCollection.
 * FindCodeDifferences compares two elements with CompareElements and turns the raw result into
 * removed/added or member-content entries with ConvertDifferences. For types, namespaces and code
 * elements of the same kind, it then pairs their children through CompareNodes, which calls
 * FindCodeDifferences again for each pair. Signature checks cover visibility, type name, parameter
 * types and type-parameter constraints, while body checks walk children by position and compare
 * element type and name. The class keeps no state between calls.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.Query;

namespace DevExpress.SolriNex.StructuralParser {
    public class SourceTreeComparer {
        /// <summary>
        /// Signature and visibility checks apply only when both sides are members; CompareElements
        /// asks this only after it has found the element types equal.
        /// </summary>
        private bool ShouldCheckForSignatureOrVisibilityChanges(IElement firstElement, IElement secondElement) {
            return firstElement is IMemberElement && secondElement is IMemberElement;
        }
        /// <summary>
        /// Returns false when either side is not a member, so non-members never report a visibility
        /// change.
        /// </summary>
        private bool VisibilityHasChanged(IElement firstElement, IElement secondElement) {
            IMemberElement firstMember = firstElement as IMemberElement;
            IMemberElement secondMember = secondElement as IMemberElement;
            if (firstMember == null || secondMember == null)
                return false;
            if (firstMember.Visibility == secondMember.Visibility)
                return false;
            return true;
        }
        /// <summary>
        /// Only the Name strings of the two types are compared; nothing else in the type reference
        /// is looked at. A missing type on exactly one side counts as a change, a missing type on
        /// both sides as none, and elements without a type never report a change here.
        /// </summary>
        private bool TypeHasChanged(IElement firstElement, IElement secondElement) {
            IHasType firstHasType = firstElement as IHasType;
            IHasType secondHasType = secondElement as IHasType;
            if ((firstHasType == null) || (secondHasType == null)) return false;
            if (firstHasType.Type == null && secondHasType.Type == null) return false;
            if (firstHasType.Type == null || secondHasType.Type == null) return true;
            return firstHasType.Type.Name != secondHasType.Type.Name;
        }
        /// <summary>
        /// A null constraint on either side counts as changed; otherwise nothing beyond the
        /// constraints' ElementType is compared.
        /// </summary>
        private bool ConstraintHasChanged(ITypeParameterConstraint oldElement, ITypeParameterConstraint newElement) {
            if (oldElement == null || newElement == null) return true;
            return oldElement.ElementType != newElement.ElementType;
        }
        /// <summary>
        /// Constraint lists are compared by position. A null list and an empty list both count as
        /// having no constraints, so null versus empty is not a change. Example: one constraint
        /// against two returns true at the count check without comparing any constraint.
        /// </summary>
        private bool TypeParameterHasChanged(IElement firstElement, IElement secondElement) {
            ITypeParameter firstTypeParam = firstElement as ITypeParameter;
            ITypeParameter secondTypeParam = secondElement as ITypeParameter;
            if (firstTypeParam == null && secondTypeParam == null) return false;
            bool firstHasConstraints = firstTypeParam.Constraints != null && firstTypeParam.Constraints.Count > 0;
            bool secondHasConstraints = secondTypeParam.Constraints != null && secondTypeParam.Constraints.Count > 0;
            if (firstHasConstraints != secondHasConstraints) return true;
            if (!firstHasConstraints && !secondHasConstraints) return false; // either both are null or both have non zero constraints
            if (firstTypeParam.Constraints.Count != secondTypeParam.Constraints.Count) return true; // both have non-zero constraint but count is different
            for (int i = 0; i < firstTypeParam.Constraints.Count; i++) {
                if (ConstraintHasChanged(firstTypeParam.Constraints[i], secondTypeParam.Constraints[i])) return true;
            }
            return false;
        }
        /// <summary>
        /// Parameters are matched by position and compared only by type name through
        /// TypeHasChanged, so renaming a parameter is not a signature change, while swapping two
        /// parameters of different types is. Null lists on both sides are equal; a null list
        /// against a non-null one, even an empty one, is a change.
        /// </summary>
        private bool ParametersHasChanged(IElement firstElement, IElement secondElement) {
            IWithParameters firstParams = firstElement as IWithParameters;
            IWithParameters secondParams = secondElement as IWithParameters;
            if (firstParams == null || secondParams == null) return false;
            if (firstParams.Parameters == null && secondParams.Parameters == null) return false;
            if (firstParams.Parameters == null || secondParams.Parameters == null) return true;
            if (firstParams.Parameters.Count != secondParams.Parameters.Count) return true;
            for (int i = 0; i < firstParams.Parameters.Count; i++) {
                if (TypeHasChanged(firstParams.Parameters[i], secondParams.Parameters[i])) return true;
            }
            return false;
        }
        /// <summary>
        /// Follows the same pattern as ParametersHasChanged for generic type parameters, checking
        /// each positional pair with TypeParameterHasChanged.
        /// </summary>
        private bool TypeParametersHasChanged(IElement firstElement, IElement secondElement) {
            IGenericElement firstGenericElement = firstElement as IGenericElement;
            IGenericElement secondGenericElement = secondElement as IGenericElement;
            if (firstGenericElement == null || secondGenericElement == null) return false;
            if (firstGenericElement.TypeParameters == null && secondGenericElement.TypeParameters == null) return false;
            if (firstGenericElement.TypeParameters == null || secondGenericElement.TypeParameters == null) return true;
            if (firstGenericElement.TypeParameters.Count != secondGenericElement.TypeParameters.Count) return true;
            for (int i = 0; i < firstGenericElement.TypeParameters.Count; i++) {
                if (TypeParameterHasChanged(firstGenericElement.TypeParameters[i], secondGenericElement.TypeParameters[i])) return true;
            }
            return false;
        }
        /// <summary>
        /// Any one of the four checks adds a single SignatureChanged entry. The || short-circuits,
        /// so later checks are skipped once one fires and at most one entry is produced.
        /// </summary>
        private CodeDifferenceCollection GetSignatureOrVisibilityDifferences(IElement firstElement, IElement secondElement) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            if (VisibilityHasChanged(firstElement, secondElement)
                || TypeHasChanged(firstElement, secondElement)
                || ParametersHasChanged(firstElement, secondElement)
                || TypeParametersHasChanged(firstElement, secondElement)
                ) {
                result.Add(new CodeDifference(CodeDifferenceType.SignatureChanged));
            }
            return result;
        }
        /// <summary>
        /// Only properties and methods get a body comparison at this level; other members are left
        /// to the child comparison in FindCodeDifferences.
        /// </summary>
        private bool ShouldCheckMemberContent(IElement firstElement, IElement secondElement) {
            // Mixed kinds are ruled out here as well, so the Property/Method test below only ever
            // sees two elements of the same kind.
            if (firstElement.ElementType != secondElement.ElementType)
                return false;
            if (firstElement.ElementType == LanguageElementType.Property || firstElement.ElementType == LanguageElementType.Method)
                return true;
            return false;
        }
        /// <summary>
        /// Walks both lists by index up to the first list's count, relying on ContentDiffers having
        /// already confirmed equal counts. Each pair is compared by element type, by name and,
        /// recursively, by its own children, so a renamed or retyped descendant anywhere in a body
        /// makes the whole body differ.
        /// </summary>
        private bool NodesDiffers(NodeList firstNodes, NodeList secondNodes) {
            for (int i = 0; i < firstNodes.Count; i++) {
                IElement firstElement = firstNodes[i] as IElement;
                IElement secondElement = secondNodes[i] as IElement;
                if (
                    (firstElement.ElementType != secondElement.ElementType)
                    || (firstElement.Name != secondElement.Name)
                    || (ContentDiffers(firstElement, secondElement))
                    )
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Null children on both sides mean equal, and on one side a difference; a count mismatch
        /// is decided here without walking the nodes.
        /// </summary>
        private bool ContentDiffers(IElement firstElement, IElement secondElement) {
            IElementCollection firstChildren = firstElement.Children;
            IElementCollection secondChildren = secondElement.Children;
            if (firstChildren == null && secondChildren == null)
                return false;
            if (firstChildren == null || secondChildren == null)
                return true;
            if (firstChildren.Count != secondChildren.Count)
                return true;
            if (NodesDiffers(firstChildren, secondChildren))
                return true;
            return false;
        }
        /// <summary>
        /// Builds the raw difference list. Example: a method renamed from Foo to Bar with an
        /// unchanged signature yields only Name. A method turned into a property yields
        /// ElementType, plus Name if the names differ, and the signature check is skipped.
        /// </summary>
        private CodeDifferenceCollection CompareElements(IElement firstElement, IElement secondElement) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            if (firstElement.ElementType != secondElement.ElementType)
                result.Add(new CodeDifference(CodeDifferenceType.ElementType));
            else if (ShouldCheckForSignatureOrVisibilityChanges(firstElement, secondElement))
                result.AddRange(GetSignatureOrVisibilityDifferences(firstElement, secondElement));

            if (firstElement.Name != secondElement.Name)
                result.Add(new CodeDifference(CodeDifferenceType.Name));

            // The body comparison runs only when nothing else differs, so MemberContent never
            // appears together with Name, ElementType or SignatureChanged.
            if ((result.Count == 0) && (ShouldCheckMemberContent(firstElement, secondElement)) && ContentDiffers(firstElement, secondElement))
                result.Add(new CodeDifference(CodeDifferenceType.MemberContent));

            return result;
        }
        /// <summary>
        /// Rejects a candidate when any entry is None or ElementType. CompareElements adds
        /// ElementType exactly when the kinds differ and never adds None, so this accepts exactly
        /// the candidates of the same kind.
        /// </summary>
        private bool DifferencesAreAcceptable(CodeDifferenceCollection differences) {
            for (int i = 0; i < differences.Count; i++) {
                CodeDifference diff = differences[i];
                if (diff.Difference == CodeDifferenceType.None || (diff.Difference == CodeDifferenceType.ElementType))
                    return false;
            }
            return true;
        }
        /// <summary>
        /// Greedy: returns the first remaining candidate of the same element type in list order,
        /// even if a later candidate has the same name. Example: first list [method A, method B]
        /// and second [method B, method A] pair A with B and B with A, each comparison giving a
        /// Name difference that ConvertDifferences then drops. Returns null when no candidate of
        /// that kind is left.
        /// </summary>
        private IElement FindAppropriatePair(IElement currentNode, NodeList secondNodes) {
            IElement pair = null;
            CodeDifferenceCollection differences = null;
            for (int i = 0; i < secondNodes.Count; i++) {
                IElement secondNode = secondNodes[i] as IElement;
                differences = CompareElements(currentNode, secondNode);
                if (differences.Count == 0 || DifferencesAreAcceptable(differences)) {
                    pair = secondNode;
                    break;
                }
            }
            return pair;
        }
        /// <summary>
        /// Every node becomes an ElementRemoved entry that carries the node itself;
        /// GetInsertedNodes does the same with ElementAdded.
        /// </summary>
        private CodeDifferenceCollection GetDeletedNodes(NodeList nodeList) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            for (int i = 0; i < nodeList.Count; i++)
                result.Add(new CodeDifference(CodeDifferenceType.ElementRemoved, nodeList[i] as IElement));
            return result;
        }
        private CodeDifferenceCollection GetInsertedNodes(NodeList nodeList) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            for (int i = 0; i < nodeList.Count; i++)
                result.Add(new CodeDifference(CodeDifferenceType.ElementAdded, nodeList[i] as IElement));
            return result;
        }
        /// <summary>
        /// insertedNodes starts as a copy of the second list and loses each candidate once it is
        /// paired, so no second-list node is paired twice and whatever remains at the end is
        /// reported as added. The result holds the paired elements' differences in first-list
        /// order, then all removals, then all additions.
        /// </summary>
        private CodeDifferenceCollection CompareNodes(NodeList firstElementNodes, NodeList secondElementNodes) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            NodeList deletedNodes = new NodeList();
            NodeList insertedNodes = new NodeList();
            insertedNodes.AddRange(secondElementNodes);
            for (int i = 0; i < firstElementNodes.Count; i++) {
                IElement currentNode = firstElementNodes[i] as IElement;
                IElement pair = FindAppropriatePair(currentNode, insertedNodes);
                if (pair != null) {
                    result.AddRange(FindCodeDifferences(currentNode, pair));
                    insertedNodes.Remove(pair);
                }
                else
                    deletedNodes.Add(currentNode);
            }
            result.AddRange(GetDeletedNodes(deletedNodes));
            result.AddRange(GetInsertedNodes(insertedNodes));
            return result;
        }
        /// <summary>
        /// Children are paired only for types, namespaces and code elements of the same kind.
        /// Methods and properties are covered by the MemberContent check instead, and mismatched
        /// kinds are already reported as a remove/add pair.
        /// </summary>
        private bool ShouldCheckNodes(IElement firstElement, IElement secondElement) {
            if (firstElement.ElementType != secondElement.ElementType)
                return false;
            if (
                (secondElement is ITypeElement)
                || (secondElement.ElementType == LanguageElementType.Code)
                || (secondElement is INamespaceElement)
                )
                return true;
            return false;
        }
        /// <summary>
        /// Returns null rather than an empty list when there are no differences, which
        /// FindCodeDifferences tests for. None, ElementType or SignatureChanged become an
        /// ElementRemoved for the first element and an ElementAdded for the second, and that early
        /// return drops any other entry. MemberContent alone becomes one MemberContent entry
        /// holding both elements. A list holding only Name gives an empty result, so a pure rename
        /// is not reported at this level.
        /// </summary>
        private CodeDifferenceCollection ConvertDifferences(CodeDifferenceCollection rootDifferences, IElement firstElement, IElement secondElement) {
            if (rootDifferences.Count == 0)
                return null;
            bool hasDelete = false;
            bool hasInsert = false;
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            for (int i = 0; i < rootDifferences.Count; i++) {
                CodeDifference currentCodeDifference = rootDifferences[i];
                if (currentCodeDifference.Difference == CodeDifferenceType.None || currentCodeDifference.Difference == CodeDifferenceType.ElementType || currentCodeDifference.Difference == CodeDifferenceType.SignatureChanged)
                    hasDelete = true;
                if (currentCodeDifference.Difference == CodeDifferenceType.MemberContent)
                    hasInsert = true;
            }
            if (hasDelete) {
                result.Add(new CodeDifference(CodeDifferenceType.ElementRemoved, firstElement));
                result.Add(new CodeDifference(CodeDifferenceType.ElementAdded, secondElement));
                return result;
            }
            if (hasInsert)
                result.Add(new CodeDifference(CodeDifferenceType.MemberContent, firstElement, secondElement));
            return result;
        }

        /// <summary>
        /// Root entries come before child entries in the result. When two roots differ only in a
        /// child's body, the root part is empty and the child pass contributes the MemberContent
        /// entry.
        /// </summary>
        public CodeDifferenceCollection FindCodeDifferences(IElement firstElement, IElement secondElement) {
            CodeDifferenceCollection result = new CodeDifferenceCollection();
            CodeDifferenceCollection rootDifferences = CompareElements(firstElement, secondElement);
            rootDifferences = ConvertDifferences(rootDifferences, firstElement, secondElement);
            CodeDifferenceCollection childDifferences = null;
            if (ShouldCheckNodes(firstElement, secondElement))
                childDifferences = CompareNodes(firstElement.Children, secondElement.Children);
            if (rootDifferences != null)
                result.AddRange(rootDifferences);
            if ((childDifferences != null) && (childDifferences.Count > 0))
                result.AddRange(childDifferences);
            return result;
        }
        /// <summary>
        /// Compares two sibling lists directly with no root element, so only the pairings, removals
        /// and additions of the listed nodes and of their descendants are reported.
        /// </summary>
        public CodeDifferenceCollection FindCodeDifferences(NodeList firstElementNodes, NodeList secondElementNodes) {
            CodeDifferenceCollection result = CompareNodes(firstElementNodes, secondElementNodes);
            return result;
        }
    }
}
