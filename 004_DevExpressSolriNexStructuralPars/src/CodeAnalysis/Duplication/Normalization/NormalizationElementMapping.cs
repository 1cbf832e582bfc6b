/*
 * Keeps a two-way lookup between original elements and their normalized counterparts, using two
 * dictionaries that RegisterElement fills together so either side can be found from the other.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser.CodeAnalysis.Duplication.Normalization {
    public class NormalizationElementMapping {
        private Dictionary<IElement, IElement> _OriginalNormalizationMap;
        private Dictionary<IElement, IElement> _NormalizationOriginalMap;

        public NormalizationElementMapping() {
            _OriginalNormalizationMap = new Dictionary<IElement, IElement>();
            _NormalizationOriginalMap = new Dictionary<IElement, IElement>();
        }
        /// <summary>
        /// Dictionary.Add throws on a null key or when the original or the normalization is already
        /// registered, so each element maps once per side.
        /// </summary>
        public void RegisterElement(IElement original, IElement normalization) {
            _OriginalNormalizationMap.Add(original, normalization);
            _NormalizationOriginalMap.Add(normalization, original);
        }
        /// <summary>
        /// Both lookups return null rather than throwing when the element was never registered.
        /// </summary>
        public IElement GetOriginal(IElement normalization){
            IElement result;
            if (_NormalizationOriginalMap.TryGetValue(normalization, out result))
                return result;
            return null;
        }
        public IElement GetNormalization(IElement original) {
            IElement result;
            if (_OriginalNormalizationMap.TryGetValue(original, out result))
                return result;
            return null;
        }
    }
}
