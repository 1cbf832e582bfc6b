using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.PlugInCore.Adornments {
    /// <summary>The size on screen of what an adornment is drawn over: its view's client area.</summary>
    public interface IVisualObjectSize {
        int ClientHeight { get; }
        int ClientWidth { get; }
    }

    /// <summary>
    /// An adornment drawn over the text behind it: the image of a part of its view, and the view's
    /// graphics, for the renderer.
    /// </summary>
    public interface IBackgroundRenderedObject {
        Image GetImageFromRect(Rect rect);
        object Graphics { get; }
        TextView View { get; set; }
    }
}
