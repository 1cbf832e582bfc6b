/*
 * ApplyRefactoring is obsolete and hidden but keeps the value zero, so ApplyProvider is one and
 * ShowMenu is two.
 */
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public enum ExclusiveAvailabilityBehavior
    {
        [EditorBrowsable(EditorBrowsableState.Never)][Browsable(false)][System.Obsolete("Use ApplyProvider instead.")]ApplyRefactoring,
        ApplyProvider,
        ShowMenu
    }
}
