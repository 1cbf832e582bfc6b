/*
 * Tracks a source range through text edits by holding start and end edit points from the buffer,
 * and rebuilds a cached SourceRange from them when needed.
 */
using System;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.TextBuffers;

namespace DevExpress.SolriNex.Core.Replacement
{
	public class BindedRange
	{
		private ITextEditPoint _Start;
		private ITextEditPoint _End;
		private SourceRange _Range = SourceRange.Empty;
		public BindedRange(ITextBuffer buffer, SourceRange range)
		{
			_Start = buffer.NewEditPoint(range.Start.Line, range.Start.Offset);
			_End = buffer.NewEditPoint(range.End.Line, range.End.Offset);
		}
		private void ValidateRange()
		{
			// All four coordinates are compared, so a read reuses the cached range until either
			// edit point has shifted.
			if (_Range.Start.Line != _Start.Line || _Range.Start.Offset != _Start.Offset || _Range.End.Line != _End.Line || _Range.End.Offset != _End.Offset)
				_Range = new SourceRange (_Start.SourcePoint, _End.SourcePoint);
		}
		public SourceRange Range { get { ValidateRange(); return _Range; } }
	}
}
