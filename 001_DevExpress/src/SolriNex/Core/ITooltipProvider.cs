using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
    /// <summary>
    /// Shows a ToolTip control hint bound to the caret stop.
    /// </summary>
    public interface ITooltipProvider
    {
        /// <summary>
        /// The tip is bound to the caret stop and shown on the given control.
        /// </summary>
        void ShowToolTip(Control controlToHint);
    }
}
