/*
 * Receives a DTE window together with a designer host.
 */
using System.ComponentModel.Design;

namespace DevExpress.SolriNex.Core
{
    public delegate void DesignerHandler(EnvDTE.Window window, IDesignerHost designerHost);
}
