namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    /// <summary>
    /// Base of the rules that rework a member's code at once, in one pass over the element being
    /// normalized: a type hands each of its members to ExecuteForMember, any other element goes
    /// itself.
    /// </summary>
    public abstract class SinglePassMemberNormalizationRule : NormalizationRule {
        protected abstract IElement ExecuteForMember(IElement element);

        public override IElement Execute(IElement element) {
            if (element == null)
                return null;
            if (!(element is ITypeElement))
                return ExecuteForMember(element);
            foreach (IElement child in new System.Collections.Generic.List<IElement>(element.AllChildren))
                if (child is IMemberElement)
                    ExecuteForMember(child);
            return element;
        }
        public override SourceTreeEnumerationMode EnumerationMode {
            get { return SourceTreeEnumerationMode.SinglePass; }
        }
    }
}
