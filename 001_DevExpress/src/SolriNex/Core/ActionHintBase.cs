/*
 * Adds an arrow distance to the base hint and offers positioning helpers. Each helper hands this
 * hint and a target to SolriNex.ActionHint, which does the pointing. The target can be a control,
 * a screen point, a line and character offset, a line and display column, or the caret.
 */
using System;
using System.ComponentModel;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core {
    [ToolboxItem(false)]
    public class ActionHintBase : HintBase {

        /// <summary>
        /// Backs Distance and starts at -1, which matches the DefaultValue attribute, so designers
        /// treat -1 as the unchanged value.
        /// </summary>
        int _Distance = -1;

        #region Helper Methods
        public void PointTo(Control control) {
            SolriNex.ActionHint.PointTo(control, this);
        }
        public void PointTo(System.Drawing.Point screenPos) {
            SolriNex.ActionHint.PointTo(screenPos, this);
        }
        public void PointTo(int lineNumber, int characterOffset) {
            SolriNex.ActionHint.PointTo(lineNumber, characterOffset, this);
        }
        public void PointToLineAndDisplayColumn(int lineNumber, int displayColumn) {
            SolriNex.ActionHint.PointToLineAndDisplayColumn(lineNumber, displayColumn, this);
        }
        public void PointToCaret() {
            SolriNex.ActionHint.PointToCaret(this);
        }
        /// <summary>
        /// Kept only as a forward to PointToCaret and hidden from IntelliSense.
        /// </summary>
        [Obsolete("Use PointToCaret"), EditorBrowsable(EditorBrowsableState.Never)]
        public void PointToCursor() { PointToCaret(); }

        #endregion
        #region Public Properties
        [DefaultValue(-1), Description("The distance from the target location (pointed to by this action hint) to the tip of the arrow. A negative value positions the action hint at a default distance.")]
        public int Distance
        {
            get { return _Distance; }
            set { _Distance = value; }
        }
        #endregion
    }
}
