/*
 * Holds one mapping between original and normalized variable elements; RegisterVariable adds a
 * pair to it, and GetVariableMapping returns that same instance, so later registrations show
 * through it.
 */
namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class NormalizationContext {
        private NormalizationElementMapping _VariableMapping;

        public NormalizationContext() {
            _VariableMapping = new NormalizationElementMapping();
        }

        public void RegisterVariable(IElement original, IElement normalization) {
            _VariableMapping.RegisterElement(original, normalization);
        }

        public NormalizationElementMapping GetVariableMapping() {
            return _VariableMapping;
        }
    }
}
