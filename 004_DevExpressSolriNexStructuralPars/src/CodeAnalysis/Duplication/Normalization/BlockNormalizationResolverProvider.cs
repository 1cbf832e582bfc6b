/*
 * Supplies the normalizer with name resolution over the block it normalizes. One resolver is
 * created on first request and reused, while each scope request runs a new reference resolution
 * between BeginResolve and EndResolve, so the result reflects the tree at that moment. Reference
 * lookups go through that scope resolution, drop unwanted entries, sort by source position and are
 * cut to a requested count. The variables cache is built from a scope's parameters and locals and
 * receives this provider for its own lookups.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization;

namespace DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization {
    /// <summary>
    /// Resolves for the normalizer within the block being normalized: one resolver for the run,
    /// the references of a scope resolved afresh on each request (rules change the tree between
    /// requests), and the locals and parameters of a scope with their references.
    /// </summary>
    public class BlockNormalizationResolverProvider : INormalizationResolverProvider {
        /// <summary>
        /// Left null until the first request, then shared by every later call and never reset.
        /// </summary>
        ISourceTreeResolver _Resolver;

        public ISourceTreeResolver RequestResolver() {
            if (_Resolver == null)
                _Resolver = new SourceTreeResolver();
            return _Resolver;
        }
        public ScopeResolveResult RequestResolvedScope(IElement element) {
            if (element == null)
                return null;
            ISourceTreeResolver resolver = RequestResolver();
            // EndResolve sits in finally, so a Resolve that throws still gets its matching
            // EndResolve.
            resolver.BeginResolve();
            try {
                return new ScopeReferencesResolver().Resolve(element, false, resolver);
            } finally {
                resolver.EndResolve();
            }
        }
        public VariablesCache RequestVariablesCache(IElement element) {
            if (element == null)
                return null;
            List<IBaseVariable> variables = NormalizationUtils.ConvertToList<IBaseVariable>(NormalizationUtils.GetParamsAndLocals(element));
            return new VariablesCache(this, element, variables);
        }
        public IElement GetFirstDeclaration(IExpression expr) {
            return RequestResolver().FindFirstDeclaration(expr);
        }
        public IElement GetFirstReference(IElement scope, IBaseVariable variable) {
            // Asks for at most one reference, so this is the earliest in source order, or null
            // when there is none.
            foreach (IElement reference in GetReferences(scope, variable, 1))
                return reference;
            return null;
        }
        public IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local) {
            return GetReferences(scope, local, int.MaxValue);
        }
        /// <summary>
        /// The references to the variable in the scope, in source order, at most count of them.
        /// </summary>
        public IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local, int count) {
            List<IElement> result = new List<IElement>();
            // A null scope or variable, or a count of zero or less, gives an empty list rather
            // than null.
            if (scope == null || local == null || count <= 0)
                return result;
            ScopeResolveResult resolved = RequestResolvedScope(scope);
            // No resolved scope, or no references for the variable, leaves the list empty.
            IElementCollection references = resolved == null ? null : resolved.GetDeclarationReferencesMapping()[local];
            if (references == null)
                return result;
            // Skips null entries, the variable itself and repeats, keeping each reference once.
            foreach (IElement reference in references)
                if (reference != null && reference != local && !result.Contains(reference))
                    result.Add(reference);
            result.Sort(delegate(IElement first, IElement second) {
                SourcePoint firstStart = NormalizationUtils.GetLogicalRange(first).Start;
                SourcePoint secondStart = NormalizationUtils.GetLogicalRange(second).Start;
                return firstStart < secondStart ? -1 : (firstStart > secondStart ? 1 : 0);
            });
            // Trims only after sorting so the earliest references are kept: with 5 found and count
            // 2, RemoveRange(2, 3) leaves the first two.
            if (result.Count > count)
                result.RemoveRange(count, result.Count - count);
            return result;
        }
    }
}
