/*
 * An EventArgs type with no members of its own, so it carries no data.
 */
using System;

namespace DevExpress.SolriNex.UserControls {
	public class WebBrowserElementEventArgs : EventArgs {
	}
}
