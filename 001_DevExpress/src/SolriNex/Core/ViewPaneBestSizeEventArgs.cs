/*
 * Carries a view pane with an ideal width and height that the caller seeds and handlers may
 * overwrite; the setters return early when the value is unchanged, and no range checks apply.
 */
namespace DevExpress.SolriNex.Core
{
	public class ViewPaneBestSizeEventArgs : ViewPaneEventArgs
	{
		private int _IdealWidth;
		private int _IdealHeight;
		public ViewPaneBestSizeEventArgs(ViewPaneBase viewPaneBase, int idealWidth, int idealHeight)
			: base(viewPaneBase)
		{
			_IdealWidth = idealWidth;
			_IdealHeight = idealHeight;
		}
		public int IdealWidth
		{
			get { return _IdealWidth; }
			set
			{
				if (_IdealWidth == value) return;
				_IdealWidth = value;
			}
		}
		public int IdealHeight
		{
			get { return _IdealHeight; }
			set
			{
				if (_IdealHeight == value) return;
				_IdealHeight = value;
			}
		}
	}
}
