/*
 * Holds the tile an event concerns; the type does not derive from EventArgs.
 */
namespace DevExpress.SolriNex.Core
{
	public class TileEventArgs
	{
		private Tile _Tile;

		public TileEventArgs(Tile tile)
		{
			_Tile = tile;
		}
		public Tile Tile { get { return _Tile; } }
	}
}
