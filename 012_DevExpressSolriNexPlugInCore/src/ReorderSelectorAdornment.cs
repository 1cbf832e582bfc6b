/*
 * Renders a reorder frame for a bound element range as a document adornment. It registers fill and
 * border color properties, computes the frame geometry and draws a selection box through
 * TextHighlighter, optionally with arrows on top. Arrow position, arrow type and arrow visibility
 * are plain settable state that is read on each Render.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore
{
    public class ReorderSelectorAdornment : VisualObjectAdornment
    {
        public ReorderSelectorAdornment(string feature, IElementFrame binding)
            : base(feature, binding)
        {
            // Registers the color properties at construction, so they exist before the first
            // Render.
            AssignColorProperties();
        }
        private void AssignColorProperties()
        {
            // The fill defaults to transparent and the border to the same RGB as
            // ReorderSelectorAppearance's default selector color; the border is registered under
            // the key PenColor.
            FillColorProperty = RegisterProperty(FillColorPropertyName, new ColorProperty(Colors.Transparent)) as ColorProperty;
            BorderColorProperty = RegisterProperty(BorderColorPropertyName, new ColorProperty(DevExpress.ZenmeRix.Platform.Drawing.Color.FromRgb(0x49, 0xA1, 0xEB))) as ColorProperty;
        }
        public const string FillColorPropertyName = "FillColor";
        public const string BorderColorPropertyName = "PenColor";
        public ColorProperty FillColorProperty;
        public ColorProperty BorderColorProperty;
        
        /// <summary>
        /// True when the start and end rects share a top edge, that is, when the range starts and
        /// ends on the same row; a null geometry counts as false.
        /// </summary>
        private bool IsCorrectRect(ElementFrameGeometry geometry)
        {
            if (geometry == null)
                return false;
            return geometry.StartRect.Top == geometry.EndRect.Top;
        }
        public override void Render(IDrawingSurface context)
        {

            ElementFrameGeometry geometry = this.CalculateGeometry();
            geometry = geometry.ToLocation();

            Point start = geometry.StartRect.TopLeft;
            // The bottom-right of the end rect is used, so the box reaches below and past the last element.
            Point finish = geometry.EndRect.BottomRight;
            bool isCorrectRect = IsCorrectRect(geometry);
            TextHighlighter.DrawSelectionBox(context, BorderColorProperty, FillColorProperty, isCorrectRect, _UseGradient, start, finish);
            // Arrows are drawn after the box so they overlay it, using the same border color and
            // corner points.
            if (_ShowArrows)
                TextHighlighter.DrawArrows(context, _SelectorPosition, _SelectorArrowType, BorderColorProperty, isCorrectRect, start, finish);
        }
        SelectorArrowType _SelectorArrowType;
        SelectorPosition _SelectorPosition;
        bool _ShowArrows;
        /// <summary>
        /// No member changes this value, so every box is drawn with a gradient.
        /// </summary>
        private bool _UseGradient = true;
        #region Public properties
        public SelectorPosition SelectorPosition
        {
            get { return _SelectorPosition; }
            set { _SelectorPosition = value; }
        }
        public SelectorArrowType SelectorArrowType
        {
            get { return _SelectorArrowType; }
            set { _SelectorArrowType = value; }
        }
        public bool ShowArrows
        {
            get { return _ShowArrows; }
            set { _ShowArrows = value; }
        }
        #endregion
    } // class ReorderSelectorAdornment
}
