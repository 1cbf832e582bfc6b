/*
 * Renders an underline beneath the bound range. Each Render takes fresh frame info, passes its
 * range explicitly to a new UnderlineAdornmentPainter, and applies this adornment's fill and
 * outline colors.
 */
using System;
using DevExpress.ZenmeRix.Platform.Drawing;
using Point = DevExpress.ZenmeRix.Platform.Drawing.Point;
using DevExpress.ZenmeRix.Adornments.Painters;

namespace DevExpress.ZenmeRix.Adornments
{
    public class UnderlineViewAdornment : CodeViewAdornment
    {
        public UnderlineViewAdornment(IElementFrame binding)
            : base(binding)
        {
        }
        public override void Render(DevExpress.ZenmeRix.Platform.Drawing.IDrawingSurface context)
        {
            ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
            new UnderlineAdornmentPainter(viewInfo, viewInfo.Range)
            {
                FillColor = FillColorProperty,
                OutlineColor = OutlineColorProperty
            }
            .Render(context);
        }
    }
}
