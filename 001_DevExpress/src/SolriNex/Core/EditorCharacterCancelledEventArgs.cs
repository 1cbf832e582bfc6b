/*
 * Editor event data for a cancelled character; it carries only the text view.
 */
namespace DevExpress.SolriNex.Core
{
	public class EditorCharacterCancelledEventArgs : EditorEventArgs
	{
		internal EditorCharacterCancelledEventArgs(TextView view) : base(view) { }
	}
}
