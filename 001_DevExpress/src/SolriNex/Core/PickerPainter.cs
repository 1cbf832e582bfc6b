/*
 * Declares an empty abstract base for picker painters.
 */
namespace DevExpress.SolriNex.Core
{
	public abstract class PickerPainter
	{
		protected PickerPainter()
		{

		}
	}
}
