/*
 * Holds the settings for an arrow over a document range and builds an ArrowAdornment for a view
 * from them when the base class asks. The constructor copies the fill and border colors, their
 * opacities and the angle. The side length stays at 12 because no constructor changes it.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore.Adornments {
	public class ArrowDocAdornment : TextViewDocumentAdornment {
        private Color _BorderColor;
		private double _FillColorOpacity = 0.5;
        private double _BorderColorOpacity = 0.5;
        private double _SideLength = 12;
		private double _Angle;

        public ArrowDocAdornment(DocPoint startPoint, DocPoint endPoint, Color fillColor, Color borderColor, double fillColorOpacity, double borderColorOpacity, double angle)
            : base("", startPoint, endPoint) {
            _Angle = angle;
            // _Color is the field inherited from TextViewDocumentAdornment, and here it carries
            // the fill color.
            _Color = fillColor;
            _BorderColor = borderColor;
            _FillColorOpacity = fillColorOpacity;
            _BorderColorOpacity = borderColorOpacity;
        }

        protected override TextViewAdornment NewAdornment(string feature, IElementFrame binding) {
            return new ArrowAdornment(feature, binding, _SideLength, _BorderColor, _Color, _FillColorOpacity, _BorderColorOpacity, _Angle);
        }
    }
}
