/*
 * An abstract adornment anchored to a point in a text view, either a screen point or a view point.
 * The point binding is built by a static helper, because it must exist before the base constructor
 * runs. The helper returns null when the adornment service or its binding manager is not
 * available. The view is also kept for subclasses.
 */
using DevExpress.SolriNex.Core;
using DevExpress.ZenmeRix.Platform.Drawing;
namespace DevExpress.ZenmeRix.Adornments
{
    using SolriNex = DevExpress.SolriNex.Core.SolriNex;

    public abstract class ViewPortAdornment : VisualObjectAdornment
    {
        TextView _TextView;
        public ViewPortAdornment(TextView textView, Point point, bool isScreenPoint) : this("", textView, point, isScreenPoint) { }
        static IElementFrame CreatePointBinding(TextView textView, Point point, bool isScreenPoint)
        {
            if (SolriNex.Adornments == null)
                return null;
            if (SolriNex.Adornments.BindingManager == null)
                return null;
            return SolriNex.Adornments.BindingManager.CreatePointBinding(textView, point, isScreenPoint);
        }
        public ViewPortAdornment(string feature, TextView textView, Point point, bool isScreenPoint) : base(feature, CreatePointBinding(textView, point, isScreenPoint))
        {
            _TextView = textView;
        }
        public TextView TextView { get { return _TextView; } }
    }
}
