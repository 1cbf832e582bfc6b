/*
 * Callback that receives an access-specified element and the new visibility it is given.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
    public delegate void ChangeElementSectionVisibilityEventHandler(AccessSpecifiedElement element, MemberVisibility newVisibility);
}
