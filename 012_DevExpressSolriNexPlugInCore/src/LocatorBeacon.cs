/*
 * Animates a beacon at one source position: CreateAnimatedAdornment wraps the Line and Column held
 * by AnimationFrame, together with the frame's Color, in a LocatorBeaconDocAdornment.
 */
using System.ComponentModel;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.PlugInCore.Adornments;
using DevExpress.SolriNex.StructuralParser;
namespace DevExpress.SolriNex.PlugInCore {
    public class LocatorBeacon : AnimationFrame {
        public LocatorBeacon(IContainer container)
            : base(container) {
        }
        public LocatorBeacon() {
        }
        protected override ITextViewDocumentAdornment CreateAnimatedAdornment() {
            return new LocatorBeaconDocAdornment(CenterDocPoint, Color);
        }
        private DocPoint CenterDocPoint {
            get { return new DocPoint(Line, 0.7f, Column, 0f); }
        }
    }
}
