/*
 * Stores a distance and a color for a document range and builds a CornerBeaconAdornment from them
 * once the base class has bound the range to a text view. The distance field starts at 26, but the
 * constructor overwrites it.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.SolriNex.PlugInCore.Adornments {
    public class CornerBeaconDocAdornment : TextViewDocumentAdornment {
		private double _Distance = 26;
        public CornerBeaconDocAdornment(DocPoint startPoint, DocPoint endPoint, double distance, Color color)
            : base("", startPoint, endPoint) {
            _Distance = distance;
            _Color = color;
        }
        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
			return new CornerBeaconAdornment(feature, binding, _Distance, _Color);
        }
    }
}
