/*
 * Renders a fixed string in gray at the location of its computed frame, using the editor font name
 * and size from VSSettings. The color is set once in the constructor, and nothing in this class
 * changes it afterwards.
 */
using DevExpress.ZenmeRix.Adornments;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core;

public class TextViewLineMarkerDeletedTextViewAdornment : CodeViewAdornment
{
    private Color _Color;
    private string _Text;

    public TextViewLineMarkerDeletedTextViewAdornment(string feature, IElementFrame binding,
                                                      string text) : base(feature, binding)
    {
        this._Text = text;
        this._Color = Colors.Gray;
    }
    public override void Render(IDrawingSurface context)
    {
        ElementFrameGeometry geometry = CalculateGeometry().ToLocation();
        ViewElementFrameInfo frameInfo = GetViewElementFrameInfo();
        context.DrawString(_Text, SolriNex.VSSettings.FontName, SolriNex.VSSettings.FontSize, _Color, geometry.Location);
    }
}
