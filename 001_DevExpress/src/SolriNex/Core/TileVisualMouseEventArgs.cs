/*
 * Adds the editor's mouse event arguments to a tile visual event, keeping the same object
 * reference that the caller passed.
 */
using DevExpress.ZenmeRix.Controls.XtraEditors;
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class TileVisualMouseEventArgs : TileVisualEventArgs
	{
		private EditorMouseEventArgs _MouseArgs;

		public TileVisualMouseEventArgs(TileVisual tile, EditorMouseEventArgs ea)
			: base(tile)
		{
			_MouseArgs = ea;
		}
		public EditorMouseEventArgs MouseArgs { get { return _MouseArgs; } }
	}
}
