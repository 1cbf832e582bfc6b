namespace DevExpress.SolriNex.Core
{
	using System;
	using DevExpress.SolriNex.StructuralParser;


	/// <summary>
	/// An EventArgs class containing information about the SetText event. 
	/// Contains a reference to the IDocument of the document which raised the event, as well as the starting and
	/// the ending SourcePoints of the text inserted or removed.
	/// </summary>
	public sealed class DocumentSetTextEventArgs : System.EventArgs
	{
		#region Private variables
		private int _LinesAdded;
		private int _CharactersAdded;
		private int _StartLine;
		private int _StartOffset;
		private int _EndLine;
		private int _EndOffset;
		private IDocument _Document;
		private SourceRange _ModifiedRange;
		#endregion
		internal DocumentSetTextEventArgs()
		{
			ClearValues();
		}
		/// <summary>
		/// The start and end lines and offsets, the added counts and the modified range are all
		/// taken as given, and nothing here checks that they agree.
		/// </summary>
		internal DocumentSetTextEventArgs(IDocument document, int linesAdded, int charactersAdded,
			int startLine, int startOffset, int endLine, int endOffset, SourceRange modifiedRange)
		{
			SetValues(document, linesAdded, charactersAdded, startLine, startOffset, endLine, endOffset, modifiedRange);
		}
		internal void ClearValues()
		{
			_Document = null;
			_StartLine = 0;
			_StartOffset = 0;
			_EndLine = 0;
			_EndOffset = 0;
			_CharactersAdded = 0;
			_LinesAdded = 0;
			// A cleared instance reports no document and zero lines and characters added, which is
			// indistinguishable from an edit at line 0 that added nothing.
			_ModifiedRange = SourceRange.Empty;
		}
		internal void SetValues(IDocument document, int linesAdded, int charactersAdded, int startLine,
			int startOffset, int endLine, int endOffset, SourceRange modifiedRange)
		{
			_Document = document;
			_StartLine = startLine;
			_StartOffset = startOffset;
			_EndLine = endLine;
			_EndOffset = endOffset;
			_CharactersAdded = charactersAdded;
			_LinesAdded = linesAdded;
			_ModifiedRange = modifiedRange;
		}
		/// <summary>
		/// Returns a formatted string that shows lines and characters added.
		/// </summary>
		/// <returns>String</returns>
		public override string ToString()
		{
			// Only the added counts are shown; for pasting three lines of 40 characters it prints
			// something like {Lines Added = 3, Characters Added = 120}.
			return "{" + string.Format("Lines Added = {0}, Characters Added = {1}", this.LinesAdded, this.CharactersAdded) + "}";
		}

		/// <summary>
		/// The number of characters added during this event (read-only)
		/// </summary>
		public int CharactersAdded { get { return this._CharactersAdded; } }
		/// <summary>
		/// The number of lines added during this event (read-only)
		/// </summary>
		public int LinesAdded { get { return this._LinesAdded; } }
		/// <summary>
		/// The IDocument of the document causing this event (read-only).
		/// </summary>
		public IDocument Document { get { return this._Document; } }
		/// <summary>
		/// The final line in the range changed (read-only).
		/// </summary>
		public int EndLine { get { return this._EndLine; } }
		/// <summary>
		/// The final position in the range changed (read-only).
		/// </summary>
		public int EndOffset { get { return this._EndOffset; } }
		/// <summary>
		/// The new source range added or removed (read-only).
		/// </summary>
		public SourceRange ModifiedRange { get { return this._ModifiedRange; } }
		/// <summary>
		/// The first line in the range changed (read-only).
		/// </summary>
		public int StartLine { get { return this._StartLine; } }
		/// <summary>
		/// The initial position in the range changed (read-only).
		/// </summary>
		public int StartOffset { get { return this._StartOffset; } }
	}
}
