namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    /// <summary>
    /// Base of the rules that rework the locals and parameters of the element being normalized:
    /// Execute hands them over, with their references, in the normalizer's variables cache.
    /// </summary>
    public abstract class LocalsNormalizationRule : NormalizationRule {
        protected abstract void ProcessLocals(IElement element, VariablesCache cache);

        public override IElement Execute(IElement element) {
            if (element == null || Normalizer == null)
                return element;
            VariablesCache cache = Normalizer.RequestVariablesCache(element);
            if (cache != null)
                ProcessLocals(element, cache);
            return element;
        }
        /// <summary>
        /// The assignment statement a reference is the left side of (x = value), or null.
        /// </summary>
        protected IAssignmentStatement GetInitializationAssignment(IElement reference) {
            if (reference == null)
                return null;
            IAssignmentStatement assignment = reference.Parent as IAssignmentStatement;
            if (assignment == null || assignment.LeftSide != reference)
                return null;
            return assignment;
        }
        static bool IsLoop(IElement element) {
            return element is IWhileStatement || element is IDoStatement || element is IForStatement || element is IForEachStatement;
        }
        /// <summary>
        /// The outermost loop that holds the element and lies inside the block declaring the
        /// variable (so it runs after the declaration); null when there is none.
        /// </summary>
        protected IElement GetParentLoopAfterDeclaration(IElement element, IBaseVariable variable) {
            if (element == null || variable == null)
                return null;
            IElement declarationBlock = variable.Parent;
            IElement result = null;
            for (IElement current = element; current != null && current != declarationBlock; current = current.Parent)
                if (IsLoop(current))
                    result = current;
            return result;
        }
    }
}
