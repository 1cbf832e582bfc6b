using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls
{
	/// <summary>
	/// A panel that paints itself double-buffered, background included, and repaints on resize.
	/// </summary>
	public class FlickerFreePanel : Panel
	{
		public FlickerFreePanel()
		{
			SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
		}
	}
}
