/*
 * Editor paint event data for creating a tile, optionally built from a text view.
 */
using DevExpress.SolriNex.VSCore;

namespace DevExpress.SolriNex.Core
{
	public class CreateTileEventArgs : BaseEditorPaintEventArgs
	{
		internal CreateTileEventArgs() { }
		internal CreateTileEventArgs(TextView textView) : base(textView) { }
	}
}
