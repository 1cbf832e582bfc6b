/*
 * Marks one document point by passing it to the base as both start and end. It then builds a
 * LocatorBeaconAdornment in the given color for the binding the base class creates.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
    public class LocatorBeaconDocAdornment : TextViewDocumentAdornment {
        public LocatorBeaconDocAdornment(DocPoint point, Color color)
            : base("", point, point) {
            _Color = color;
        }
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
            return new LocatorBeaconAdornment(feature, binding, _Color);
        }
    }
}
