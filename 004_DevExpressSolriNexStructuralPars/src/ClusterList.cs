/*
 * A List<int> subtype adding only a parameterless constructor.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System.Collections.Generic;

    public class ClusterList : List<int> {
        public ClusterList() {
        }
    }
}
