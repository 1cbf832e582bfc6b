/*
 * Obsolete twin of CaretMovedReason, hidden from IntelliSense, with the same members in the same
 * order, so the numeric values line up.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use DevExpress.SolriNex.Core.CaretMovedReason")]
    public enum CaretMovedSource
    {
        Unknown,
        MouseClick,
        TextChange,
        KeyboardNavigation,
    }
}
