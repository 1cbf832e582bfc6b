/*
 * Shows and hides the smart tag and its popup menu for a set of providers; the popup overloads add
 * key-handling and notification switches, and the menu position can be queried.
 */
using System.Drawing;

namespace DevExpress.SolriNex.Core
{
    public interface ISmartTagEngine
    {
        void ShowSmartTag(SmartTagProviderBase[] providers);
        void HideSmartTag();
        void ShowPopupMenu(Point location, SmartTagProviderBase[] providers);
        void ShowPopupMenu(Point location, SmartTagProviderBase[] providers, bool showNotification);
        void ShowPopupMenu(Point location, SmartTagProviderBase[] providers, bool handleKeys, bool showNotification);
        void HidePopupMenu();
        void ClosePopupMenu();
        bool IsSmartTagVisible { get; }
        Point GetPopupMenuPoint();
        bool IsPopupMenuVisible { get; }
    }
}
