using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// Where an edit point stands, kept so that it can be found again after the document is
	/// reformatted (EditPoint.Store and Restore). Formatting changes only white space, so the place
	/// is kept as the number of other characters before the point, and whether the point follows
	/// the last of them directly or stands before the next one.
	/// </summary>
	internal class EditPointLocation
	{
		int _CharsBefore;
		bool _FollowsChar;

		EditPointLocation(int charsBefore, bool followsChar)
		{
			_CharsBefore = charsBefore;
			_FollowsChar = followsChar;
		}

		static bool IsSignificant(char ch)
		{
			return !char.IsWhiteSpace(ch);
		}

		/// <summary>
		/// Null when the point has no document.
		/// </summary>
		public static EditPointLocation CreateInstance(EditPoint point)
		{
			TextDocument document = point.TextDocument;
			if (document == null)
				return null;
			int count = 0;
			bool followsChar = false;
			for (int line = 1; line <= point.Line && line <= document.LineCount; line++)
			{
				string text = document.GetLine(line) ?? "";
				if (line == point.Line && point.Offset - 1 < text.Length)
					text = text.Substring(0, point.Offset - 1);
				foreach (char ch in text)
				{
					followsChar = IsSignificant(ch);
					if (followsChar)
						count++;
				}
				if (line < point.Line)
					followsChar = false;
			}
			return new EditPointLocation(count, followsChar);
		}

		/// <summary>
		/// The point in the document's present text; empty when the text is too short to hold it.
		/// </summary>
		public SourcePoint GetSourcePoint(TextDocument document)
		{
			int count = 0;
			for (int line = 1; line <= document.LineCount; line++)
			{
				string text = document.GetLine(line) ?? "";
				for (int i = 0; i < text.Length; i++)
				{
					if (!IsSignificant(text[i]))
						continue;
					if (count == _CharsBefore && !_FollowsChar)
						return new SourcePoint(line, i + 1);
					count++;
					if (count == _CharsBefore && _FollowsChar)
						return new SourcePoint(line, i + 2);
				}
			}
			if (_CharsBefore == 0 || (count == _CharsBefore && !_FollowsChar))
				return new SourcePoint(document.LineCount, (document.GetLine(document.LineCount) ?? "").Length + 1);
			return SourcePoint.Empty;
		}
	}
}
