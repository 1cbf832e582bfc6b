/*
 * Editor event data for a context menu showing; it carries only the text view, which is null for
 * the parameterless constructor.
 */
namespace DevExpress.SolriNex.Core
{
	public class EditorContextMenuShowingEventArgs : EditorEventArgs
	{
		internal EditorContextMenuShowingEventArgs() { SetValues(null); }
		internal EditorContextMenuShowingEventArgs(TextView view) { SetValues(view); }
	}
}
