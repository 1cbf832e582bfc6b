/*
 * Declares two accessibility callback signatures: one passes a parent and a child, and the other
 * passes a single object.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Win32.Interfaces;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public delegate void AccessibleChildEventHandler(IAccessible parent, IAccessible child);

    [EditorBrowsable(EditorBrowsableState.Never)]
    public delegate void AccessibleEventHandler(IAccessible @object);
}
