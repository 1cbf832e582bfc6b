/*
 * Animates a corner beacon around a source block. Start records the lower-right corner and the
 * distance, then hands the upper-left line and offset to AnimationFrame.Start.
 * CreateAnimatedAdornment turns both corners into a CornerBeaconDocAdornment. ResetCoordinates
 * returns the end corner and the distance to their initial values.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore.Adornments;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore {
    public class CornerBeacon : AnimationFrame {
        #region Private Vars
        /// <summary>
        /// -1 means Start has not yet supplied an end corner.
        /// </summary>
        private int _EndLine = -1;
        private int _EndColumn = -1;
        private double _Distance = 26;
        #endregion
        public CornerBeacon(IContainer container)
            : base(container) {
        }
        public CornerBeacon() {
        }
        protected override ITextViewDocumentAdornment CreateAnimatedAdornment() {
            return new CornerBeaconDocAdornment(StartDocPoint, EndDocPoint, _Distance, Color);
        }
        public void Start(TextView textView, SourcePoint upperLeft, SourcePoint lowerRight, int distance){
            _EndColumn = lowerRight.Offset;
            _EndLine = lowerRight.Line;
            _Distance = distance;
            base.Start(textView, upperLeft.Line, upperLeft.Offset);
        }
        protected override void ResetCoordinates() {
            base.ResetCoordinates();
            _EndLine = -1;
            _EndColumn = -1;
            _Distance = 26;
        }
        private DocPoint StartDocPoint {
            // Line and Column are the upper-left coordinates the base received in Start; the end
            // point uses the same 0.7f and 0f values.
            get { return new DocPoint(Line, 0.7f, Column, 0f); }
        }
        private DocPoint EndDocPoint {
            get { return new DocPoint(_EndLine, 0.7f, _EndColumn, 0f); }
        }
    }
}
