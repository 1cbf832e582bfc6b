/*
 * Adds the editor's set-cursor event arguments to the tile, keeping the same object the caller
 * passed so handlers act on it directly.
 */
using DevExpress.ZenmeRix.Controls.XtraEditors;

namespace DevExpress.SolriNex.Core
{
	public class TileSetCursorEventArgs : TileEventArgs
	{
		private EditorSetCursorEventArgs _SetCursorArgs;

		public TileSetCursorEventArgs(Tile tile, EditorSetCursorEventArgs ea)
			: base(tile)
		{
			_SetCursorArgs = ea;
		}
		public EditorSetCursorEventArgs SetCursorArgs { get { return _SetCursorArgs; } }
	}
}
