using System.Drawing;
using DevExpress.ZenmeRix.Platform.Drawing;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Takes the areas a visual object draws itself, so that the editor does not paint over them
	/// (VisualObjectAdornment.SetClipRegions).
	/// </summary>
	public interface IClipRegionValidator
	{
		void ValidateRectangle(Rectangle rect);
		void ValidateRectangle(Rect rect);
	}
}
