/*
 * Editor event data for a mapping change; it carries only the text view.
 */
namespace DevExpress.SolriNex.Core
{
	public class EditorMappingChangedEventArgs : EditorEventArgs
	{
		internal EditorMappingChangedEventArgs() { }
		internal EditorMappingChangedEventArgs(TextView view) : base(view) { }
	}
}
