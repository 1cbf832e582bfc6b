/*
 * Adds the editor's mouse event arguments to the tile, passed through unchanged for handlers to
 * inspect.
 */
using DevExpress.ZenmeRix.Controls.XtraEditors;

namespace DevExpress.SolriNex.Core
{
	public class TileMouseEventArgs : TileEventArgs
	{
		private EditorMouseEventArgs _MouseArgs;

		public TileMouseEventArgs(Tile tile, EditorMouseEventArgs ea)
			: base(tile)
		{
			_MouseArgs = ea;
		}
		public EditorMouseEventArgs MouseArgs { get { return _MouseArgs; } }
	}
}
