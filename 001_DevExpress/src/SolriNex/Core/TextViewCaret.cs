using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// The caret of a text view (TextView.Caret): where it is (line and offset from 1, as source
	/// points count), the text around it, typing and deleting at it and moving it. The editor's
	/// view counts from 0.
	/// </summary>
	public sealed class TextViewCaret : TextViewObject
	{
		internal TextViewCaret(TextView view) : base(view)
		{
		}

		void GetPosition(out int line, out int offset)
		{
			VsTextView.GetCaretPos(out line, out offset);
			line++;
			offset++;
		}

		string LineText
		{
			get { return TextDocument.GetLine(Line); }
		}

		#region Position
		public int Line
		{
			get
			{
				int line, offset;
				GetPosition(out line, out offset);
				return line;
			}
		}
		public int Offset
		{
			get
			{
				int line, offset;
				GetPosition(out line, out offset);
				return offset;
			}
		}
		public SourcePoint SourcePoint
		{
			get
			{
				int line, offset;
				GetPosition(out line, out offset);
				return new SourcePoint(line, offset);
			}
		}
		/// <summary>The column on screen, tabs expanded.</summary>
		public int Column
		{
			get { return TextDocument.OffsetToTabColumn(LineText, Offset); }
		}
		/// <summary>The column in the view, tabs expanded, as Column.</summary>
		public int ViewColumn
		{
			get { return Column; }
		}
		/// <summary>How far the caret stands past the end of its line.</summary>
		public int VirtualSpaces
		{
			get
			{
				int pastEnd = Offset - 1 - LineText.Length;
				return pastEnd > 0 ? pastEnd : 0;
			}
		}
		public bool InsideVirtualSpace
		{
			get { return VirtualSpaces > 0; }
		}
		public bool OnEmptyLine
		{
			get { return LineText.Trim().Length == 0; }
		}
		#endregion

		#region Text around the caret
		public string LeftText
		{
			get
			{
				string line = LineText;
				int index = System.Math.Min(Offset - 1, line.Length);
				return line.Substring(0, index);
			}
		}
		public string RightText
		{
			get
			{
				string line = LineText;
				int index = System.Math.Min(Offset - 1, line.Length);
				return line.Substring(index);
			}
		}
		public char LeftChar
		{
			get
			{
				string left = LeftText;
				return left.Length == 0 ? '\0' : left[left.Length - 1];
			}
		}
		public char RightChar
		{
			get
			{
				string right = RightText;
				return right.Length == 0 ? '\0' : right[0];
			}
		}
		public void GetSurroundingChars(out char leftChar, out char rightChar)
		{
			leftChar = LeftChar;
			rightChar = RightChar;
		}
		public void GetSurroundingText(out string leftText, out string rightText)
		{
			leftText = LeftText;
			rightText = RightText;
		}
		/// <summary>The text from startPoint to the caret and from the caret to endPoint.</summary>
		public void GetSurroundingText(SourcePoint startPoint, SourcePoint endPoint, out string leftText, out string rightText)
		{
			SourcePoint caret = SourcePoint;
			leftText = TextDocument.GetText(startPoint.Line, startPoint.Offset, caret.Line, caret.Offset);
			rightText = TextDocument.GetText(caret.Line, caret.Offset, endPoint.Line, endPoint.Offset);
		}
		#endregion

		#region Typing and deleting
		public void Insert(char ch)
		{
			Insert(ch.ToString(), true);
		}
		public void Insert(char ch, bool moveCaret)
		{
			Insert(ch.ToString(), moveCaret);
		}
		public void Insert(string text)
		{
			Insert(text, true);
		}
		/// <summary>Inserts text at the caret, and moves the caret after it when moveCaret is set.</summary>
		public void Insert(string text, bool moveCaret)
		{
			SourcePoint caret = SourcePoint;
			SourceRange inserted = TextDocument.InsertText(caret, text);
			MoveTo(moveCaret ? inserted.End : caret, false);
		}
		/// <summary>Deletes up to count characters of the line left of the caret.</summary>
		public void DeleteLeft(int count)
		{
			SourcePoint caret = SourcePoint;
			int start = System.Math.Max(1, caret.Offset - count);
			if (start < caret.Offset)
				TextDocument.DeleteText(caret.Line, start, caret.Line, caret.Offset);
		}
		/// <summary>Deletes up to count characters of the line right of the caret.</summary>
		public void DeleteRight(int count)
		{
			SourcePoint caret = SourcePoint;
			int end = System.Math.Min(LineText.Length + 1, caret.Offset + count);
			if (end > caret.Offset)
				TextDocument.DeleteText(caret.Line, caret.Offset, caret.Line, end);
		}
		/// <summary>Deletes the blanks left of the caret; returns how many.</summary>
		public int DeleteLeftWhiteSpace()
		{
			string left = LeftText;
			int count = left.Length - left.TrimEnd(' ', '\t').Length;
			DeleteLeft(count);
			return count;
		}
		/// <summary>Deletes the blanks right of the caret; returns how many.</summary>
		public int DeleteRightWhiteSpace()
		{
			string right = RightText;
			int count = right.Length - right.TrimStart(' ', '\t').Length;
			DeleteRight(count);
			return count;
		}
		#endregion

		#region Moving
		/// <summary>
		/// Moves the caret; with extend the selection reaches from its anchor (or the caret's
		/// old place) to the new place.
		/// </summary>
		public void MoveTo(int line, int column, bool extend)
		{
			if (extend)
			{
				TextViewSelection selection = TextView.Selection;
				SourcePoint anchor = selection.Exists ? selection.AnchorSourcePoint : SourcePoint;
				selection.Set(anchor.Line, anchor.Offset, line, column);
				return;
			}
			VsTextView.SetCaretPos(line - 1, column - 1);
			SolriNex.NavigationMonitor.CheckNavigation();
		}
		public void MoveTo(SourcePoint point, bool extend)
		{
			MoveTo(point.Line, point.Offset, extend);
		}
		public void MoveTo(int line, int column)
		{
			MoveTo(line, column, false);
		}
		public void MoveTo(SourcePoint point)
		{
			MoveTo(point, false);
		}
		/// <summary>Moves to a position counted in characters from the start of the text, from 1.</summary>
		public void MoveTo(int position, bool extend)
		{
			int line, column;
			VsTextView.GetLineAndColumn(position - 1, out line, out column);
			MoveTo(line + 1, column + 1, extend);
		}
		public void MoveLeft(int numChars)
		{
			SourcePoint caret = SourcePoint;
			MoveTo(caret.Line, System.Math.Max(1, caret.Offset - numChars), false);
		}
		public void MoveRight(int numChars)
		{
			SourcePoint caret = SourcePoint;
			MoveTo(caret.Line, caret.Offset + numChars, false);
		}
		public void MoveToStartOfLine()
		{
			MoveTo(Line, 1, false);
		}
		public void MoveToEndOfLine()
		{
			int line = Line;
			MoveTo(line, TextDocument.GetLine(line).Length + 1, false);
		}
		public void MoveOutOfVirtualSpace()
		{
			if (InsideVirtualSpace)
				MoveToEndOfLine();
		}
		#endregion
	}
}
