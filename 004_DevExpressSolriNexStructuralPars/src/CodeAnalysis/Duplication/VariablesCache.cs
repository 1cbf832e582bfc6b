/*
 * Keeps, for one scope, a list of variables and two linked lookups: each variable's references,
 * fetched once from the resolver provider, and the reverse map from each reference back to its
 * variable. The constructor builds the references map first and derives the reverse map from it,
 * so both start consistent. The remove and replace methods edit the list and both maps together.
 * The expression-based methods collect reference expressions inside an expression and route each
 * one through the reverse map. Enumeration, Count and the indexer follow the list's current order,
 * which SortByUsage can change.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication {
    public class VariablesCache : IEnumerable<IBaseVariable> {
        private IElement _Scope;
        /// <summary>
        /// Variables in enumeration order, starting in the order given to the constructor; a slot
        /// can hold null after ReplaceDeclaration with a null replacement.
        /// </summary>
        private List<IBaseVariable> _Variables;
        /// <summary>
        /// Each variable's references in the order the provider returned them; these lists are
        /// owned here and edited in place.
        /// </summary>
        private Dictionary<IBaseVariable, List<IElement>> _ReferencesMap;
        /// <summary>
        /// Reverse lookup from a reference to its variable; a reference listed under several
        /// variables maps only to the first one met.
        /// </summary>
        private Dictionary<IElement, IBaseVariable> _DeclarationsMap;

        public VariablesCache(INormalizationResolverProvider provider, IElement scope, IEnumerable<IBaseVariable> variables) {
            _Scope = scope;
            // The caller's sequence is enumerated here and again in GetReferencesMap, so it must
            // yield the same items both times.
            _Variables = new List<IBaseVariable>(variables);
            _ReferencesMap = GetReferencesMap(provider, scope, variables);
            _DeclarationsMap = GetDeclarationsMap(_ReferencesMap);
        }

        /// <summary>
        /// Asks the provider once per variable and stores a private copy of the result.
        /// Dictionary.Add throws on a duplicate or null variable, so each variable must appear once
        /// and none may be null.
        /// </summary>
        private Dictionary<IBaseVariable, List<IElement>> GetReferencesMap(INormalizationResolverProvider provider, IElement scope, IEnumerable<IBaseVariable> variables) {
            Dictionary<IBaseVariable, List<IElement>> result = new Dictionary<IBaseVariable, List<IElement>>();
            foreach (IBaseVariable variable in variables) {
                IEnumerable<IElement> references = provider.GetReferences(scope, variable);
                List<IElement> storedReferences = new List<IElement>(references);
                result.Add(variable, storedReferences);
            }
            return result;
        }

        /// <summary>
        /// Inverts the references map, and variables with no references add nothing. If v1 -&gt;
        /// [r1, r2] is met before v2 -&gt; [r2], r2 maps to v1 and v2 gets no reverse entry.
        /// </summary>
        private Dictionary<IElement, IBaseVariable> GetDeclarationsMap(Dictionary<IBaseVariable, List<IElement>> referencesMap) {
            Dictionary<IElement, IBaseVariable> result = new Dictionary<IElement, IBaseVariable>();
            foreach (KeyValuePair<IBaseVariable, List<IElement>> item in referencesMap) {
                IBaseVariable variable = item.Key;
                List<IElement> references = item.Value;
                if (variable != null && references != null && references.Count > 0) {
                    foreach (IElement reference in references) {
                        if (!result.ContainsKey(reference)) {
                            result.Add(reference, variable);
                        }
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Picks the element whose position decides sort order: the first stored reference, or the
        /// variable itself when it has no references or the first entry is null. It returns null
        /// only for a null variable.
        /// </summary>
        private IElement GetFirstUsage(IBaseVariable variable) {
            List<IElement> references = GetReferencesCore(variable);
            if (references == null || references.Count == 0) return variable;
            if (references[0] == null) return variable;
            return references[0];
        }

        #region IEnumerable<IBaseVariable> Members


        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator() {
            return GetEnumerator();
        }

        #endregion

        private List<IElement> GetReferencesCore(IBaseVariable variable) {
            List<IElement> storedReferences;
            // Dictionary.TryGetValue throws on a null key, so null is answered directly.
            if (variable == null) return null;
            if (_ReferencesMap.TryGetValue(variable, out storedReferences)) 
                return storedReferences;
            return null;
        }
        /// <summary>
        /// Returns a new list, so callers can change it without touching the cache; an unknown or
        /// null variable gives an empty list, not null.
        /// </summary>
        public IEnumerable<IElement> GetReferences(IBaseVariable variable) {
            List<IElement> references = GetReferencesCore(variable);
            List<IElement> clone = new List<IElement>();
            if (references != null)
                clone.AddRange(references);
            return clone;
        }
        /// <summary>
        /// Orders variables by the start of the logical source range of GetFirstUsage. Null
        /// variables sort before all others and equal starts compare as 0. List.Sort is not stable,
        /// so tied variables may end up in any order.
        /// </summary>
        public void SortByUsage() {
            Comparison<IBaseVariable> comparison =
                delegate(IBaseVariable x, IBaseVariable y) {
                    IElement xElement = GetFirstUsage(x);
                    IElement yElement = GetFirstUsage(y);
                    if (xElement == null && yElement == null) return 0;
                    if (xElement == null) return -1;
                    if (yElement == null) return 1;
                    SourceRange xRange = NormalizationUtils.GetLogicalRange(xElement);
                    SourceRange yRange = NormalizationUtils.GetLogicalRange(yElement);

                    if (xRange.Start > yRange.Start) return 1;
                    if (xRange.Start == yRange.Start) return 0;
                    return -1;
                };
            _Variables.Sort(comparison);            
        }
        #region IEnumerable<IBaseVariable> Members
        public IEnumerator<IBaseVariable> GetEnumerator() {
            return _Variables.GetEnumerator();
        }

        #endregion

        /// <summary>
        /// Gives null for a reference that was never tracked or has since been removed.
        /// </summary>
        public IBaseVariable GetDeclaration(IElement reference) {
            IBaseVariable result;
            if (_DeclarationsMap.TryGetValue(reference, out result))
                return result;
            return null;
        }
        public void RemoveDeclaration(IBaseVariable declaration) {
            RemoveDeclaration(declaration, false);
        }
        /// <summary>
        /// Drops the variable from the list and both maps; a variable missing from the references
        /// map is left alone. With checkInitExpression, a variable declaration statement also takes
        /// along every variable its initializer refers to: removing b in int b = a + 1; also
        /// removes a. That step uses the one-argument overload, so it goes only one level deep.
        /// </summary>
        public void RemoveDeclaration(IBaseVariable declaration, bool checkInitExpression) {
            if (declaration == null) return;
            List<IElement> references;
            if (!_ReferencesMap.TryGetValue(declaration, out references)) return;
            int index = _Variables.IndexOf(declaration);
            if (index >= 0)
                _Variables.RemoveAt(index);
            foreach (IElement reference in references) {
                if (_DeclarationsMap.ContainsKey(reference))
                    _DeclarationsMap.Remove(reference);
            }
            _ReferencesMap.Remove(declaration);
            if (checkInitExpression) {
                IVariableDeclarationStatement declarationStatement = declaration as IVariableDeclarationStatement;
                if (declarationStatement != null)
                    RemoveUsedDeclarations(declarationStatement.Expression);
            }
        }
        /// <summary>
        /// Untracks one reference in the reverse map and in the variable's own list; the variable
        /// stays in the cache even with no references left.
        /// </summary>
        public void RemoveReference(IBaseVariable declaration, IElement reference) {
            if (declaration == null || reference == null) return;
            if (_DeclarationsMap.ContainsKey(reference))
                _DeclarationsMap.Remove(reference);
            List<IElement> references = GetReferencesCore(declaration);
            if (references != null && references.Count > 0)
                references.Remove(reference);
        }
        /// <summary>
        /// Hands oldVariable's references to newVariable and puts newVariable in oldVariable's list
        /// slot, keeping the order. Only references still in the reverse map are re-pointed. With a
        /// null newVariable those entries are just removed, and the slot holds null.
        /// </summary>
        public void ReplaceDeclaration(IBaseVariable oldVariable, IBaseVariable newVariable) {
            List<IElement> references;
            if (!_ReferencesMap.TryGetValue(oldVariable, out references)) return;
            foreach (IElement reference in references) {
                if (_DeclarationsMap.ContainsKey(reference)) {
                    _DeclarationsMap.Remove(reference);
                    if (newVariable != null)
                        _DeclarationsMap.Add(reference, newVariable);
                }
            }
            _ReferencesMap.Remove(oldVariable);
            if (newVariable != null)
                _ReferencesMap.Add(newVariable, references);
            int index = _Variables.IndexOf(oldVariable);
            if (index >= 0) {
                _Variables.RemoveAt(index);
                _Variables.Insert(index, newVariable);
            }
        }
        /// <summary>
        /// Untracks the reference itself, then re-points the references inside originalExpression
        /// at their counterparts in expression.
        /// </summary>
        public void ReplaceReference(IBaseVariable declaration, IElement reference, IExpression originalExpression, IExpression expression) {
            if (declaration == null || reference == null || originalExpression == null || expression == null) return;
            RemoveReference(declaration, reference);
            ReplaceReferences(originalExpression, expression);
        }
        /// <summary>
        /// Pairs reference expressions of the two expressions by their index in collection order;
        /// for x + y replaced by p + q, x pairs with p and y with q. A tracked original with no
        /// counterpart at its index is removed. Otherwise its entry in the variable's list is
        /// replaced and the reverse map is rekeyed. Untracked originals are skipped.
        /// </summary>
        public void ReplaceReferences(IExpression originalExpression, IExpression expression) {
            if (originalExpression == null || expression == null) return;
            ElementTypeFilter filter = new ElementTypeFilter(typeof(IElementReferenceExpression));
            IElementCollection originalReferences = ElementCollector.Collect(originalExpression, filter);
            List<IElementReferenceExpression> originalRefereneceList = NormalizationUtils.ConvertToList<IElementReferenceExpression>(originalReferences);

            IElementCollection references = ElementCollector.Collect(expression, filter);
            List<IElementReferenceExpression> referenceList = NormalizationUtils.ConvertToList<IElementReferenceExpression>(references);
            for (int i = 0; i < originalRefereneceList.Count; i++) {
                IElementReferenceExpression originalReference = originalRefereneceList[i];
                IBaseVariable declaration = GetDeclaration(originalReference);
                if (declaration == null) continue;
                IElementReferenceExpression reference = i < referenceList.Count ? referenceList[i] : null;
                if (reference == null) {
                    RemoveReference(declaration, originalReference);
                    continue;
                }

                List<IElement> storedReferences = _ReferencesMap[declaration];
                if (storedReferences != null && storedReferences.Count > 0)
                    NormalizationUtils.Replace(storedReferences, originalReference, reference);

                _DeclarationsMap.Remove(originalReference);
                // If the new reference is already mapped, it keeps its existing variable.
                if (!_DeclarationsMap.ContainsKey(reference)) {
                    _DeclarationsMap.Add(reference, declaration);
                }
            }
        }
        /// <summary>
        /// Untracks each known reference inside the expression, but the variables themselves stay.
        /// </summary>
        public void RemoveReferences(IExpression originalExpression) {
            if (originalExpression == null) return;
            ElementTypeFilter filter = new ElementTypeFilter(typeof(IElementReferenceExpression));
            IElementCollection originalReferences = ElementCollector.Collect(originalExpression, filter);
            List<IElementReferenceExpression> originalRefereneceList = NormalizationUtils.ConvertToList<IElementReferenceExpression>(originalReferences);
            for (int i = 0; i < originalRefereneceList.Count; i++) {
                IElementReferenceExpression originalReference = originalRefereneceList[i];
                IBaseVariable declaration = GetDeclaration(originalReference);
                if (declaration == null) continue;
                RemoveReference(declaration, originalReference);
            }
        }
        /// <summary>
        /// Removes whole variables, with all their references, for each tracked reference found in
        /// the expression.
        /// </summary>
        public void RemoveUsedDeclarations(IExpression expression) {
            if (expression == null) return;
            ElementTypeFilter filter = new ElementTypeFilter(typeof(IElementReferenceExpression));
            IElementCollection originalReferences = ElementCollector.Collect(expression, filter);
            List<IElementReferenceExpression> originalRefereneceList = NormalizationUtils.ConvertToList<IElementReferenceExpression>(originalReferences);
            for (int i = 0; i < originalRefereneceList.Count; i++) {
                IElementReferenceExpression originalReference = originalRefereneceList[i];
                IBaseVariable declaration = GetDeclaration(originalReference);
                if (declaration == null) continue;
                RemoveDeclaration(declaration);
            }
        }
        public IElement Scope {
            get { return _Scope; }
        }
        public int Count {
            get { return _Variables.Count; }
        }
        /// <summary>
        /// The index follows the current list order, so it shifts after SortByUsage or removals.
        /// </summary>
        public IBaseVariable this[int index] {
            get { return _Variables[index]; }
        }
    }
}
