/*
 * Drives normalization of source trees. Translate clones the element so the original is left
 * alone, records which original parameter or local maps to which clone variable, strips support
 * elements, and applies each configured rule in order, using the traversal the rule asks for.
 * Rules reach back into this object for resolvers, scopes, variable caches and references; all of
 * these come from a resolver provider, which is created on first use unless one has been set.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.CodeAnalysis.Duplication.Normalization;
using DevExpress.SolriNex.Diagnostics.Parser;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class SourceTreeNormalizer {
        INormalizationResolverProvider _ResolverProvider;
        NormalizationContext _Context;
        List<INormalizationRule> _RulesList;
        public SourceTreeNormalizer()
            : this(new DefaultNormalizationRulesProvider()) {
        }
        public SourceTreeNormalizer(NormalizationRulesProvider rulesProvider) {
            _RulesList = new List<INormalizationRule>();
            SetRules(rulesProvider.Get());
        }
        /// <summary>
        /// Every rule gets this normalizer as a back-reference, which rules use to request scopes,
        /// resolvers and references.
        /// </summary>
        private void SetNormalizer(IEnumerable<INormalizationRule> rules) {
            foreach (INormalizationRule item in rules) {
                item.Normalizer = this;
            }
        }
        private void RegisterVariable(IElement original, IElement normalization) {
            NormalizationContext context = Context;
            // The context is null until SetNewContext is called, and without a context no mappings
            // are recorded.
            if (context == null)
                return;
            context.RegisterVariable(original, normalization);
        }
        /// <summary>
        /// Pairs original and cloned variables by position, which relies on the clone listing its
        /// parameters and locals in the same order. When the two lists differ in length, the extra
        /// entries on either side are ignored.
        /// </summary>
        private void RegisterVariableMapping(IElement element, IElement clone) {
            IEnumerable originalParamsLocals = NormalizationUtils.GetParamsAndLocals(element);
            List<IBaseVariable> originalList = NormalizationUtils.ConvertToList<IBaseVariable>(originalParamsLocals);
            IEnumerable cloneParamsLocals = NormalizationUtils.GetParamsAndLocals(clone);
            List<IBaseVariable> cloneList = NormalizationUtils.ConvertToList<IBaseVariable>(cloneParamsLocals);
            for (int iList = originalList.Count, i = 0; i < iList; i++) {
                if (i < cloneList.Count)
                    RegisterVariable(originalList[i], cloneList[i]);
            }
        }
        /// <summary>
        /// Uses the provider that was set if there is one; otherwise a block provider is created
        /// once and then reused.
        /// </summary>
        private INormalizationResolverProvider RequestNormalizationResolverProvider() {
            if (_ResolverProvider != null)
                return _ResolverProvider;
            _ResolverProvider = new BlockNormalizationResolverProvider();
            return _ResolverProvider;
        }
        private void ReplaceNodeIfNeeded(IElement oldElement, IElement newElement) {
            NormalizationUtils.ReplaceChildElement(oldElement, newElement);
        }
        /// <summary>
        /// Searches the children in order and applies the rule to the first node that supports it,
        /// searching deeper where a child does not. The search stops after that single application,
        /// and the changed node is put back in the tree. A copy of the children is used because
        /// replacing a node changes them.
        /// </summary>
        private bool ApplyRule(INormalizationRule rule, IEnumerable<IElement> elements) {
            if (elements == null)
                return false;
            List<IElement> list = new List<IElement>(elements);
            for (int i = 0; i < list.Count; i++) {
                IElement oldElement = list[i];
                IElement newElement = oldElement;
                bool res = ApplyRule(rule, ref newElement);
                if (res) {
                    ReplaceNodeIfNeeded(oldElement, newElement);
                    return true;
                }
            }
            return false;
        }
        /// <summary>
        /// Returns true whenever a supporting node was found and executed, even if the rule changed
        /// nothing. At the top level, the new node is returned only through the ref argument.
        /// </summary>
        private bool ApplyRule(INormalizationRule rule, ref IElement element) {
            if (element == null)
                return false;
            if (rule.Supports(element)) {
                element = rule.Execute(element);
                return true;
            } else
                return ApplyRule(rule, element.AllChildren);
        }
        private IElement ApplyRuleInSinglePass(INormalizationRule rule, IElement element) {
            if (!rule.Supports(element))
                return element;
            return rule.Execute(element);
        }
        /// <summary>
        /// Processes all children first and then the node itself. A null result from the rule
        /// leaves the node in place; any other result replaces it in the parent.
        /// </summary>
        private IElement ApplyRuleRecursivelyInSinglePass(INormalizationRule rule, IElement element) {
            if (element == null)
                return null;
            ApplyRuleRecursivelyInSinglePass(rule, element.AllChildren);
            if (rule.Supports(element)) {
                IElement result = rule.Execute(element);
                if (result != null) {
                    ReplaceNodeIfNeeded(element, result);
                    return result;
                }
            }
            return element;
        }
        private void ApplyRuleRecursivelyInSinglePass(INormalizationRule rule, IEnumerable<IElement> elements) {
            if (elements == null)
                return;
            List<IElement> list = new List<IElement>(elements);
            for (int i = 0; i < list.Count; i++) {
                ApplyRuleRecursivelyInSinglePass(rule, list[i]);
            }
        }
        /// <summary>
        /// Applies the rule to one node at a time until no node in the tree supports it. A rule
        /// used in this mode must stop supporting the nodes it has rewritten, or the loop never
        /// ends.
        /// </summary>
        private IElement ApplyRuleRecursivelyInMultiPass(INormalizationRule rule, IElement element) {
            do {
            } while (ApplyRule(rule, ref element));
            return element;
        }
        private IElement ApplyRuleWithMode(INormalizationRule rule, IElement element) {
            if (rule == null || element == null)
                return element;
            switch (rule.EnumerationMode) {
                case SourceTreeEnumerationMode.SinglePass:
                    return ApplyRuleInSinglePass(rule, element);
                case SourceTreeEnumerationMode.SingleRecursivePostOrderPass:
                    return ApplyRuleRecursivelyInSinglePass(rule, element);
                case SourceTreeEnumerationMode.MultiRecursivePass:
                    return ApplyRuleRecursivelyInMultiPass(rule, element);
                default:
                    return element;
            }
        }
        /// <summary>
        /// Each rule works on the output of the one before it, so the order of the rule list
        /// affects the result.
        /// </summary>
        private IElement ApplyRulesWithMode(IEnumerable<INormalizationRule> rules, IElement node) {
            if (rules == null || node == null)
                return node;
            foreach (INormalizationRule rule in rules) {
                node = ApplyRuleWithMode(rule, node);
            }
            return node;
        }
        private void CleanUpFromSupportElements(IElement element) {
            if (element == null)
                return;
            LanguageElement language = element as LanguageElement;
            if (language == null)
                return;
            LanguageElementCollection list = new LanguageElementCollection();
            // Support elements are collected first and removed afterwards, so the tree is not
            // changed while it is being enumerated. Elements whose parent is already null are
            // skipped.
            foreach (SupportElement support in new ElementEnumerable(language, typeof(SupportElement), true)) {
                list.Add(support);
            }
            for (int i = list.Count, iList = 0; iList < i; iList++) {
                LanguageElement support = list[iList];
                if (support == null || support.Parent == null)
                    continue;
                LanguageElement.RemoveChildElement(support);
            }
        }
        /// <summary>
        /// The clone's parent is set to the original's parent, so walks up through Parent from the
        /// clone reach the same surroundings; the original tree is not changed by the rules.
        /// </summary>
        protected IElement CloneElementBeforeTranslate(IElement element) {
            IElement clone = element.Clone();
            if (clone != null && element.Parent != null) {
                IElementModifier clonedModifier = clone as IElementModifier;
                if (clonedModifier != null)
                    clonedModifier.SetParent(element.Parent);
            }
            RegisterVariableMapping(element, clone);
            return clone;
        }
        public virtual void SetRules(IEnumerable<INormalizationRule> rules) {
            _RulesList = new List<INormalizationRule>(rules);
            SetNormalizer(_RulesList);
        }
        public void SetNormalizationResolverProvider(INormalizationResolverProvider provider) {
            _ResolverProvider = provider;
        }
        public INormalizationResolverProvider GetNormalizationResolverProvider() {
            return RequestNormalizationResolverProvider();
        }
        /// <summary>
        /// Call this before Translate to record the mapping from original variables to their
        /// clones; each call starts an empty context.
        /// </summary>
        public void SetNewContext() {
            _Context = new NormalizationContext();
        }
        public ISourceTreeResolver RequestResolver() {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.RequestResolver();
        }
        public VariablesCache RequestVariablesCache(IElement element) {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.RequestVariablesCache(element);
        }
        public ScopeResolveResult RequestResolvedScope(IElement element) {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.RequestResolvedScope(element);
        }
        public IElement GetFirstDeclaration(IExpression expr) {
            ISourceTreeResolver res = RequestResolver();
            return res.FindFirstDeclaration(expr);
        }
        public IElement GetFirstReference(IElement scope, IBaseVariable variable) {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.GetFirstReference(scope, variable);
        }
        public IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local) {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.GetReferences(scope, local);
        }
        public IEnumerable<IElement> GetReferences(IElement scope, IBaseVariable local, int count) {
            INormalizationResolverProvider provider = RequestNormalizationResolverProvider();
            if (provider == null)
                return null;
            return provider.GetReferences(scope, local, count);
        }
        /// <summary>
        /// When a rule throws, the exception is logged and the partly normalized clone is returned
        /// instead of failing the caller.
        /// </summary>
        public virtual IElement Translate(IElement element) {
            if (element == null)
                return element;
            IElement normalizedElem = CloneElementBeforeTranslate(element);
            CleanUpFromSupportElements(normalizedElem);
            try {
                normalizedElem = ApplyRulesWithMode(_RulesList, normalizedElem);
            } catch (Exception e) {
                Log.SendException(e);
            }
            return normalizedElem;
        }
        /// <summary>
        /// Returns an empty list when the input is null, and leaves out elements whose translation
        /// is null.
        /// </summary>
        public IEnumerable<IElement> Translate(IEnumerable<IElement> elements) {
            List<IElement> result = new List<IElement>();
            if (elements == null)
                return result;
            foreach (IElement element in elements) {
                IElement translatedElement = Translate(element);
                if (translatedElement != null)
                    result.Add(translatedElement);
            }
            return result;
        }
        /// <summary>
        /// Unlike the single-argument Translate, support elements are kept and exceptions from the
        /// rule reach the caller.
        /// </summary>
        public virtual IElement Translate(IElement element, INormalizationRule rule) {
            if (element == null || rule == null)
                return element;
            IElement normalizedElem = CloneElementBeforeTranslate(element);
            return ApplyRuleWithMode(rule, normalizedElem);
        }
        public NormalizationContext Context {
            get { return _Context; }
        }
    }
}
