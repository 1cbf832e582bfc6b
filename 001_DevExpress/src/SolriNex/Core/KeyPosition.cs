/*
 * Marks whether a key is down or up.
 */
using DevExpress.ZenmeRix.Platform;
using Microsoft.VisualStudio.OLE.Interop;

namespace DevExpress.SolriNex.Core
{
    public enum KeyPosition
    {
        Down,
        Up,
    }
}
