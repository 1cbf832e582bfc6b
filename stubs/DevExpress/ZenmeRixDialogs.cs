// Stand-in for the vendor suite's dialogs under the name the tooling parts give them
// (DevExpress.ZenmeRix.XtraDialogs): the accessory panel a dialog hands to the code that fills it,
// a plain panel.
using System.Windows.Forms;

namespace DevExpress.ZenmeRix.XtraDialogs
{
    public class AccessoryPanel : Panel { }
}
