/*
 * Ordered list of source tree modification rules, with the standard Collection<T> behaviour.
 */
namespace DevExpress.SolriNex.StructuralParser {
    using System.Collections.ObjectModel;

    public class SourceTreeModificationRuleCollection : Collection<ISourceTreeModificationRule> {
    }
}
