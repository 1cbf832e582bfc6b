/*
 * Compact value types that store a source text range in fewer bytes and rebuild a TextRange on
 * demand. LiteFullTextRange keeps both lines as ints and both offsets as 16-bit values in 12
 * bytes, while LiteShortTextRange keeps one line, a start offset and a one-byte length in 5 bytes,
 * so it only fits single-line ranges up to 255 characters long. LiteTextRangeFactory.Create always
 * builds the short form.
 */
using System;
using System.Runtime.InteropServices;
namespace DevExpress.SolriNex.StructuralParser {
	[Serializable]
	[StructLayout(LayoutKind.Explicit, Size = 12)]
	internal struct LiteFullTextRange {
		[FieldOffset(0)]
		private int _StartLine;
		[FieldOffset(4)]
		private int _EndLine;
		[FieldOffset(8)]
		private Int16 _StartOffset;
		[FieldOffset(10)]
		private Int16 _EndOffset;
		private LiteFullTextRange(LiteFullTextRange range) {
			_StartLine = range._StartLine;
			_EndLine = range._EndLine;
			_StartOffset = range._StartOffset;
			_EndOffset = range._EndOffset;
		}
		public LiteFullTextRange(TextRange range) {
			_StartLine = range.Start.Line;
			_EndLine = range.End.Line;
			_StartOffset = (short)(range.Start.Offset);
			_EndOffset = (short)range.End.Offset;
		}
		public LiteFullTextRange Clone() {
			return new LiteFullTextRange(this);
		}
		public TextRange Range {
			get { return new TextRange(_StartLine, _StartOffset, _EndLine, _EndOffset); }
		}
	}
	[Serializable]
	[StructLayout(LayoutKind.Explicit, Size = 5)]
	internal struct LiteShortTextRange {
		/// <summary>
		/// With all four values -1 the length is (byte)(-1 - -1) = 0, which is exactly the
		/// combination IsEmpty tests for.
		/// </summary>
		public static readonly LiteShortTextRange Empty = new LiteShortTextRange(-1, -1, -1, -1);
		[FieldOffset(0)]
		private Int16 _Line;
		[FieldOffset(2)]
		private Int16 _StartOffset;
		[FieldOffset(4)]
		private byte _Length;
		private LiteShortTextRange(LiteShortTextRange range) {
			_Line = range._Line;
			_StartOffset = range._StartOffset;
			_Length = range._Length;
		}
		public LiteShortTextRange(TextRange range)
			: this(range.Start.Line, range.Start.Offset, range.End.Line, range.End.Offset) {
		}
		public LiteShortTextRange(int startLine, int startOffset, int endLine, int endOffset) {
			_Line = (Int16)startLine;
			_StartOffset = (Int16)(startOffset);
			_Length = (byte)(endOffset - startOffset);
		}
		public LiteShortTextRange Clone() {
			return new LiteShortTextRange(this);
		}
		public bool IsEmpty { get { return _Line == -1 && _StartOffset == -1 && _Length == 0; } }
		public TextRange Range {
			get { return new TextRange(_Line, _StartOffset, _Line, _StartOffset + _Length); }
		}
	}
	internal class LiteTextRangeFactory {
		private LiteTextRangeFactory() { }
		private static bool IsShortTextRange(TextRange range) {
			return range.Start.Line == range.End.Line && !(range.End.Offset - range.Start.Offset > 255);
		}
		public static LiteShortTextRange Create(TextRange range) {
			return new LiteShortTextRange(range);
		}
	}
}
