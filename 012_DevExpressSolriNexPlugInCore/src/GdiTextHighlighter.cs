using System.Drawing;
using DevExpress.ZenmeRix.Platform.Win.Drawing;
using PlatformColor = DevExpress.ZenmeRix.Platform.Drawing.Color;
using PlatformPoint = DevExpress.ZenmeRix.Platform.Drawing.Point;
using ColorProperty = DevExpress.ZenmeRix.Platform.Drawing.ColorProperty;

namespace DevExpress.SolriNex.PlugInCore
{
	/// <summary>
	/// TextHighlighter's selection box and arrows drawn straight on a Graphics, through the
	/// platform's GDI drawing surface.
	/// </summary>
	public static class GdiTextHighlighter
	{
		static ColorProperty ToPlatform(Color color)
		{
			return new ColorProperty(PlatformColor.ConvertFrom(color));
		}

		static PlatformPoint ToPlatform(Point point)
		{
			return new PlatformPoint(point.X, point.Y);
		}

		public static void DrawSelectionBox(Graphics graphics, Color borderColor, Color fillColor, bool isCorrectRect, bool useGradient, Point start, Point end)
		{
			TextHighlighter.DrawSelectionBox(new GdiDrawingSurface(graphics), ToPlatform(borderColor), ToPlatform(fillColor), isCorrectRect, useGradient, ToPlatform(start), ToPlatform(end));
		}

		public static void DrawArrows(Graphics graphics, SelectorPosition selectorPosition, SelectorArrowType arrowType, Color color, bool isCorrectRect, Point start, Point end)
		{
			TextHighlighter.DrawArrows(new GdiDrawingSurface(graphics), selectorPosition, arrowType, ToPlatform(color), isCorrectRect, ToPlatform(start), ToPlatform(end));
		}
	}
}
