using System;
using System.Collections.Generic;
using System.Text;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// A text held in memory that text references point into by character index; lines and
	/// offsets of its source points count from 1, as in the editor.
	/// </summary>
	public class SmartTextBuffer
	{
		StringBuilder _Text;
		List<int> _LineStarts;

		public SmartTextBuffer(string text)
		{
			_Text = new StringBuilder(text ?? "");
			IndexLines();
		}

		void IndexLines()
		{
			_LineStarts = new List<int>();
			_LineStarts.Add(0);
			for (int i = 0; i < _Text.Length; i++)
			{
				char ch = _Text[i];
				// "\r\n" ends one line; a lone "\r" or "\n" ends one too.
				if (ch == '\r' && i + 1 < _Text.Length && _Text[i + 1] == '\n')
					i++;
				if (ch == '\r' || ch == '\n')
					_LineStarts.Add(i + 1);
			}
		}

		/// <summary>
		/// The index of a point; a point past the end of its line or of the text stops at that end.
		/// </summary>
		public int ToIndex(SourcePoint point)
		{
			if (point.Line < 1)
				return 0;
			if (point.Line > _LineStarts.Count)
				return _Text.Length;
			int lineStart = _LineStarts[point.Line - 1];
			int lineEnd = point.Line < _LineStarts.Count ? _LineStarts[point.Line] : _Text.Length;
			return Math.Min(lineStart + Math.Max(point.Offset - 1, 0), lineEnd);
		}

		public SourcePoint ToSourcePoint(int index)
		{
			index = Math.Max(0, Math.Min(index, _Text.Length));
			int line = _LineStarts.BinarySearch(index);
			if (line < 0)
				line = ~line - 1;
			return new SourcePoint(line + 1, index - _LineStarts[line] + 1);
		}

		/// <summary>
		/// The range from the start index to the end index, both included (a reference's
		/// EndPos is its last character).
		/// </summary>
		public SourceRange ToSourceRange(int start, int end)
		{
			return new SourceRange(ToSourcePoint(start), ToSourcePoint(end + 1));
		}

		public string GetText(TextReference reference)
		{
			int start = Math.Min(reference.StartPos, _Text.Length);
			int length = Math.Min(reference.Length, _Text.Length - start);
			return _Text.ToString(start, length);
		}

		/// <summary>
		/// Puts the value in place of the reference's text; the reference then covers the new text.
		/// </summary>
		public void SetText(TextReference reference, string value)
		{
			if (value == null)
				value = "";
			int start = Math.Min(reference.StartPos, _Text.Length);
			int length = Math.Min(reference.Length, _Text.Length - start);
			_Text.Remove(start, length);
			_Text.Insert(start, value);
			IndexLines();
			reference.StartPos = start;
			reference.EndPos = start + Math.Max(value.Length, 1) - 1;
			if (Changed != null)
				Changed(this, new SmartTextBufferChangedEventArgs(reference, start, length, value.Length));
		}

		public event SmartTextBufferChangedEventHandler Changed;
	}

	/// <summary>
	/// A change of a smart text buffer: where it starts, how many characters went and how many came.
	/// </summary>
	public class SmartTextBufferChangedEventArgs : EventArgs
	{
		TextReference _Reference;
		int _Start;
		int _DeletedLength;
		int _InsertedLength;

		public SmartTextBufferChangedEventArgs(TextReference reference, int start, int deletedLength, int insertedLength)
		{
			_Reference = reference;
			_Start = start;
			_DeletedLength = deletedLength;
			_InsertedLength = insertedLength;
		}

		public TextReference Reference { get { return _Reference; } }
		public int Start { get { return _Start; } }
		public int DeletedLength { get { return _DeletedLength; } }
		public int InsertedLength { get { return _InsertedLength; } }
	}
}
