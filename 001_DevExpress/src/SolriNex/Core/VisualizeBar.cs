/*
 * Declares a toolbar type hidden from IntelliSense, whose constructors forward flags to
 * ToolbarBase and whose name is a fixed string.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Controls.XtraBars;
using System.ComponentModel;
using DevExpress.SolriNex.PlugInCore;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    public class VisualizeBar : ToolbarBase
    {
        public VisualizeBar()
            : base(true)
        {
        }

        /// <summary>
        /// Passes the caller's flag first and always true second to the two-argument base
        /// constructor.
        /// </summary>
        public VisualizeBar(bool enabled)
            : base(enabled, true)
        {
        }

        protected override string Name
        {
            get { return "ZenmeRix Visualize"; }
        }
    }
}
