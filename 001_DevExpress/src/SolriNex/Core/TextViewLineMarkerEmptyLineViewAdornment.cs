/*
 * Paints the adornment's frame bounds as a rectangle filled with the editor background color from
 * VSSettings, with Color.Zero as the outline color.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerEmptyLineViewAdornment : CodeViewAdornment
{
    public TextViewLineMarkerEmptyLineViewAdornment(string feature, IElementFrame binding) : base(feature, binding) {}
    public override void Render(IDrawingSurface context)
    {
        ElementFrameGeometry geometry = CalculateGeometry().ToLocation();
        ViewElementFrameInfo frameInfo = GetViewElementFrameInfo();
        context.DrawRectangle(Color.ConvertFrom(SolriNex.VSSettings.BackgroundColor), Color.Zero, geometry.Bounds);
    }
}
