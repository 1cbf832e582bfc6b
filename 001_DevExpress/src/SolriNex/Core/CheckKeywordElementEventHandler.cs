/*
 * Receives an element and reports a bool verdict through a ref parameter.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate void CheckKeywordElementEventHandler(IElement element, ref bool result);
}
