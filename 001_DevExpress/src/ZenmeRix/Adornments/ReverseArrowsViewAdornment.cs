/*
 * Renders two reverse arrows near the start of the bound range. Each Render builds fresh
 * ReverseArrowPainter objects that take this adornment's fill and outline colors.
 */
using System;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Adornments.Painters;
using DevExpress.ZenmeRix.Text;

namespace DevExpress.ZenmeRix.Adornments
{

    public class ReverseArrowsViewAdornment : CodeViewAdornment
    {
        /// <summary>
        /// The constructor without a feature passes string.Empty as the feature name.
        /// </summary>
        public ReverseArrowsViewAdornment(IElementFrame binding)
            : this(string.Empty, binding)
        {
        }
        public ReverseArrowsViewAdornment(string feature, IElementFrame binding)
            : base(feature, binding)
        {
        }
        public override void Render(DevExpress.ZenmeRix.Platform.Drawing.IDrawingSurface context)
        {
            ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
            // The first arrow sits one character past the range start and is raised by half a line
            // height. For example, with LineHeight 16 its offset is -8, while the second arrow
            // gets 3 times 8, which is 24, and is drawn inverted.
            SourcePoint startPoint = viewInfo.Range.Start;
            SourcePoint point = new SourcePoint(startPoint.Line, startPoint.Offset + 1);
            new ReverseArrowPainter(viewInfo, point)
            {
                VerticalOffset = -(viewInfo.TextView.LineHeight / 2),
                FillColor = FillColorProperty,
                OutlineColor = OutlineColorProperty
            }
            .Render(context);

            // Second arrow's at the 3rd space
            point = new SourcePoint(startPoint.Line, startPoint.Offset + 3);
            new ReverseArrowPainter(viewInfo, point)
            {
                VerticalOffset = 3 * (viewInfo.TextView.LineHeight / 2),
                IsInverted = true,
                FillColor = FillColorProperty,
                OutlineColor = OutlineColorProperty
            }
            .Render(context);
        }
    }
}
