/*
 * A read-only view of a key binding: modifier flags, key code and state, side, and display name.
 */
namespace DevExpress.SolriNex.Core
{
    public interface IShortcut
    {
        bool Alt { get; }
        bool Shift { get; }
        bool Ctrl { get; }
        bool Extended { get; }
        int KeyState { get; }
        int KeyCode { get; }
        string DisplayName { get; }
        bool RightSide { get; }
    }
}
