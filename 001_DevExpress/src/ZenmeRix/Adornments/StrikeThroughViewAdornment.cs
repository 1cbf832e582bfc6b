/*
 * Renders a strike-through across its bound range. Each Render builds a
 * StrikeThroughAdornmentPainter from the current frame info and gives it this adornment's fill and
 * outline colors.
 */
using DevExpress.ZenmeRix.Adornments.Painters;

namespace DevExpress.ZenmeRix.Adornments
{
    public class StrikeThroughViewAdornment : CodeViewAdornment
    {
        public StrikeThroughViewAdornment(IElementFrame binding) : base(binding){}
        public override void Render(DevExpress.ZenmeRix.Platform.Drawing.IDrawingSurface context)
        {
            ViewElementFrameInfo viewInfo = GetViewElementFrameInfo();
            new StrikeThroughAdornmentPainter(viewInfo)
            {
                FillColor = FillColorProperty,
                OutlineColor = OutlineColorProperty
            }.Render(context);
        }
    }
}
