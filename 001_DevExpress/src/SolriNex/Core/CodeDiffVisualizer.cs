using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Shows in a text view how the code of a range differs from its old code: each added, deleted
	/// or changed line gets an active line marker, counted from the start of the range. Showing
	/// again takes the markers of the last showing away first.
	/// </summary>
	public class CodeDiffVisualizer : ICodeDiffVisualizer
	{
		private ArrayList _Markers = new ArrayList();

		public void Show(TextView view, SourceRange range, string oldCode)
		{
			foreach (TextViewLineMarker marker in _Markers)
				marker.Deactivate();
			_Markers.Clear();
			if (view == null || view.TextDocument == null || oldCode == null)
				return;
			string newCode = view.TextDocument.GetText(range.Start, range.End);
			CodeChangeCollection changes = new CodeComparer().GetChanges(oldCode, newCode, true);
			changes.Sort();
			for (int i = 0; i < changes.Count; i++)
			{
				TextViewLineMarker marker = changes[i].ToTextViewLineMarker(view, range.Start);
				if (marker == null)
					continue;
				marker.Activate();
				_Markers.Add(marker);
			}
		}
	}
}
