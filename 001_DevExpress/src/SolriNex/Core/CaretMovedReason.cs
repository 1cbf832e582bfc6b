/*
 * Reasons the caret moved; Unknown is zero, so it is the default value.
 */
namespace DevExpress.SolriNex.Core
{
    public enum CaretMovedReason
    {
        Unknown,
        MouseClick,
        TextChange,
        KeyboardNavigation,
    }
}
