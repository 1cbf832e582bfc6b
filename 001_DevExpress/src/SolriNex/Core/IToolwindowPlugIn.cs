/*
 * A plug-in hosted in a tool window that exposes its control and window, shows or hides it, and
 * offers show and hide events.
 */
using EnvDTE;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    public interface IToolWindowPlugIn : DevExpress.SolriNex.Common.IPlugIn
    {
        void Hide();
        void Show();
        UserControl PlugInControl { get; }
        Window Window { get; }
        event System.EventHandler WindowHide;
        event System.EventHandler WindowShow;
    }
}
