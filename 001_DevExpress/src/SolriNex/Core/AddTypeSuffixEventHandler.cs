/*
 * Callback that takes an element and two type names and returns a string.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate string AddTypeSuffixEventHandler(LanguageElement element, string fullTypeName, string typeName);
}
