/*
 * Handler type for events that report a single color from a sender.
 */
using System.Drawing;

namespace DevExpress.SolriNex.UserControls {
	public delegate void ColorEventHandler(object aSender, Color aColor);
}
