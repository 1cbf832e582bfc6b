/*
 * Makes a flicker-free panel focusable and lets it handle mouse input itself.
 */
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls
{
	public class WheelPanel : FlickerFreePanel
	{
		public WheelPanel() : base()
		{
			this.SetStyle(ControlStyles.Selectable | ControlStyles.UserMouse, true);
		}
	}
}
