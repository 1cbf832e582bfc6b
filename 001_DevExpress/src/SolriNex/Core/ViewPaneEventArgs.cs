/*
 * Base argument type holding the view pane, which is fixed at construction and read-only.
 */
using System;
namespace DevExpress.SolriNex.Core
{
	public class ViewPaneEventArgs : EventArgs
	{
		private ViewPaneBase _ViewPane;
		public ViewPaneEventArgs(ViewPaneBase viewPane)
		{
			_ViewPane = viewPane;
		}
		public ViewPaneBase ViewPane { get { return _ViewPane; } }
	}
}
