/*
 * Base for normalization rules: by default it supports every element, returns null from Execute
 * and runs in a single pass, and derived rules override these. Normalizer only stores the assigned
 * normalizer.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization
{
    public abstract class NormalizationRule : INormalizationRule
    {
        SourceTreeNormalizer _Normalizer;

        public virtual IElement Execute(IElement element)
        {
            return null;
        }

        public virtual bool Supports(IElement element)
        {
            return true;
        }
        
        public virtual SourceTreeEnumerationMode EnumerationMode { get { return
SourceTreeEnumerationMode.SinglePass; } }

        public SourceTreeNormalizer Normalizer
        {
            get { return _Normalizer; }
            set { _Normalizer = value; }
        }
    }
}
