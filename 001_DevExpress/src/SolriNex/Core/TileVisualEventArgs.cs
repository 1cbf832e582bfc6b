/*
 * Holds the tile visual an event concerns; the type does not derive from EventArgs.
 */
using DevExpress.ZenmeRix.Adornments;

namespace DevExpress.SolriNex.Core
{
	public class TileVisualEventArgs
	{
		private TileVisual _Tile;

		public TileVisualEventArgs(TileVisual tile)
		{
			_Tile = tile;
		}
		public TileVisual Tile { get { return _Tile; } }
	}
}
