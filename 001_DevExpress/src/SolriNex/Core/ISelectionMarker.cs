/*
 * A marker that also reports an optional anchor position and selection.
 */
namespace DevExpress.SolriNex.Core
{
	public interface ISelectionMarker : IMarker
	{
		int AnchorColumn { get; }
		int AnchorLine { get; }
		int AnchorOffset{ get; }
		bool HasAnchor{ get;}
		bool HasSelection{ get;}
	}
}
