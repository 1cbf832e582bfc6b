/*
 * Receives the IDE mode that was left, passed as lastMode.
 */
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public delegate void DTEModeChangedHandler(vsIDEMode lastMode);
}
