/*
 * Declares a single delegate type, which receives an AccessoryPanel.
 */
using System.Windows.Forms;
using DevExpress.XtraBars;
using DevExpress.ZenmeRix.Localization;
using DevExpress.XtraEditors;
using DevExpress.ZenmeRix.XtraDialogs;

namespace DevExpress.SolriNex.Core
{
    public delegate void AccessoryPanelReadyHandler(AccessoryPanel accessoryPanel);
}
