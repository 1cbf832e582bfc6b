/*
 * Carries the lines a selection-inversion handler works on. Result is a collection that handlers
 * edit, and OriginalLines is a separate copy of the lines that Revert restores.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions {
	public class SelectionInversionEventArgs : EventArgs {
		private SelectionInversionResultCollection _Result;
		private string[] _OriginalLines;
		private string _Name;
		public SelectionInversionEventArgs(TextDocument textDoc) {
			if (textDoc == null)
				throw new ArgumentNullException("textDoc");
			int startLine, startColumn, endLine, endColumn;
			textDoc.GetSelectionBounds(out startLine, out startColumn, out endLine, out endColumn);
			
			if (endLine != startLine && endColumn == 1)
				endLine--; // A selection ending at the start of a line does not include that last line.
			_Result = new SelectionInversionResultCollection();
			for (int i = startLine; i <= endLine; i++)
				_Result.Add(new SelectionInversionResult(textDoc.GetLine(i).Trim()));
			_OriginalLines = new string[_Result.Count];
			for (int i = 0; i < _Result.Count; i++)
				_OriginalLines[i] = _Result[i].Line;
		}
		public SelectionInversionEventArgs(string[] lines) {
			_Result = new SelectionInversionResultCollection();
			for (int i = 0; i < lines.Length; i++)
				_Result.Add(new SelectionInversionResult(lines[i]));
			// Unlike the document constructor, this one keeps lines untrimmed. The array is
			// cloned, so later changes to the caller's array do not alter OriginalLines.
			_OriginalLines = (string[])lines.Clone();
		}
		/// <summary>
		/// Rebuilds whichever collection Result currently holds, with every entry reset to
		/// unhandled.
		/// </summary>
		public void Revert() {
			_Result.Clear();
			for (int i = 0; i < _OriginalLines.Length; i++)
				_Result.Add(new SelectionInversionResult(_OriginalLines[i]));
		}

#region Properties
		public SelectionInversionResultCollection Result {
			get { return _Result; }
			set { _Result = value; }
		}
		public string[] OriginalLines {
			get { return _OriginalLines; }
		}
		public string Name {
			get { return _Name; }
			set { _Name = value; }
		}
#endregion
	}
}
