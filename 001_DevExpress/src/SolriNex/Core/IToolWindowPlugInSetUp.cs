/*
 * Internal setup contract for tool windows: initialize from the DTE window and its frame, and set
 * the tab picture.
 */
using Microsoft.VisualStudio.Shell.Interop;
using System.Windows.Forms;
using EnvDTE;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.Core
{
    internal interface IToolWindowPlugInSetUp
    {
        void Initialize(Window window, IVsWindowFrame frame);
        bool SetTabPicture(Window window);
    }
}
