using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The kind of line break that ends a line of text.
	/// </summary>
	public enum LineTerminator {
		None,
		CarriageReturnPlusNewLine,
		CarriageReturn,
		NewLine,
		LineSeparator,
		ParagraphSeparator
	}
	/// <summary>
	/// A single character that breaks a line.
	/// </summary>
	public enum LineTerminatorChar {
		None,
		Return,
		NewLine,
		LineSeparator,
		ParagraphSeparator
	}
	/// <summary>
	/// Line helpers of the parser: the line break standing at a place of a text, and a text cut into its lines.
	/// </summary>
	public static class StringHelper {
		/// <summary>
		/// The line break the text starts with; None when it starts with none.
		/// </summary>
		public static LineTerminator GetLineTerminator(string text) {
			return GetLineTerminator(text, 0);
		}
		/// <summary>
		/// The line break that starts at the index (CR LF read as one); None when there is none.
		/// </summary>
		public static LineTerminator GetLineTerminator(string text, int index) {
			if (text == null || index < 0 || index >= text.Length)
				return LineTerminator.None;
			switch (text[index]) {
				case '\r':
					if (index + 1 < text.Length && text[index + 1] == '\n')
						return LineTerminator.CarriageReturnPlusNewLine;
					return LineTerminator.CarriageReturn;
				case '\n':
					return LineTerminator.NewLine;
				case '\u2028':
					return LineTerminator.LineSeparator;
				case '\u2029':
					return LineTerminator.ParagraphSeparator;
			}
			return LineTerminator.None;
		}
		public static int GetLineTerminatorLength(LineTerminator lineTerm) {
			switch (lineTerm) {
				case LineTerminator.None:
					return 0;
				case LineTerminator.CarriageReturnPlusNewLine:
					return 2;
			}
			return 1;
		}
		public static string[] SplitLines(string text) {
			return SplitLines(text, false);
		}
		/// <summary>
		/// The lines of the text without their line breaks; with removeLastIfEmpty set, a text ending in a line
		/// break gives no empty last line.
		/// </summary>
		public static string[] SplitLines(string text, bool removeLastIfEmpty) {
			List<string> lines = new List<string>();
			if (text == null)
				text = string.Empty;
			int lineStart = 0;
			int index = 0;
			while (index < text.Length) {
				LineTerminator lineTerm = GetLineTerminator(text, index);
				if (lineTerm == LineTerminator.None) {
					index++;
					continue;
				}
				lines.Add(text.Substring(lineStart, index - lineStart));
				index += GetLineTerminatorLength(lineTerm);
				lineStart = index;
			}
			if (!removeLastIfEmpty || lineStart < text.Length)
				lines.Add(text.Substring(lineStart));
			return lines.ToArray();
		}
	}
}
