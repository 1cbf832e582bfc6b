/*
 * Tracks a span of a SmartTextBuffer as inclusive character indexes, StartPos through EndPos, and
 * builds its SourceRange form lazily. Assigning a range converts it to indexes through ToIndex.
 * Changing an index marks the cached range stale, and the Range getter rebuilds it with
 * ToSourceRange. Reads and writes of Text pass this reference to the buffer. EditPointReference
 * pairs a zero-width reference at one point with an EditPoint.
 */
using System;
using System.Windows.Forms;

namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.Common;
	using DevExpress.SolriNex.StructuralParser;
	using DevExpress.SolriNex.Diagnostics.Core;

	public class TextReference
	{

		SmartTextBuffer _Buffer;
		SourceRange _CachedRange;
		int _StartPos;
		int _EndPos;
		/// <summary>
		/// True when _CachedRange may no longer match the indexes; CachRangeIfNeeded clears it.
		/// </summary>
		bool _NeedToCachRange;
		bool _OffsetStartPos;
		bool _OffsetEndPos;

		public TextReference(SmartTextBuffer buffer, SourceRange range)
		{
			_Buffer = buffer;
			_StartPos = -1;
			_EndPos = -1;
			_OffsetStartPos = true;
			_OffsetEndPos = true;
			SetIndexes(range);
			// The flag is cleared after SetIndexes, so the range that was passed in stays cached
			// instead of being rebuilt from the adjusted indexes.
			_CachedRange = range;
			_NeedToCachRange = false;
		}

		/// <summary>
		/// An Empty range leaves the indexes unchanged, which after construction means -1.
		/// Subtracting 1 makes EndPos inclusive: a range from index 10 to 15 gives 10 and 14, and a
		/// zero-width range at 10 gives 9, which is clamped to 10.
		/// </summary>
		protected void SetIndexes(SourceRange range)
		{
			if (range != SourceRange.Empty)
			{
				_StartPos = Buffer.ToIndex(range.Start);
				_EndPos = Buffer.ToIndex(range.End) - 1;
				if (_EndPos < _StartPos)
					_EndPos = _StartPos;
				_NeedToCachRange = true;
			}
		}

		protected void CachRangeIfNeeded(int start, int end)
		{
			if (_NeedToCachRange)
			{
				_CachedRange = Buffer.ToSourceRange(start, end);
				_NeedToCachRange = false;
			}
		}

		/// <summary>
		/// Both ends shift by the same signed amount, and the range is rebuilt on its next read.
		/// </summary>
		public void Offset(int length)
		{
			_StartPos += length;
			_EndPos += length;
			_NeedToCachRange = true;
		}

		public virtual TextReference Clone()
		{
			return new TextReference(_Buffer, Range);
		}

		public virtual void CopyProperties(TextReference reference)
		{
			_Buffer = reference.Buffer;
			_StartPos = -1;
			_EndPos = -1;
			// Reading reference.Range may first rebuild that reference's own cached range.
			_CachedRange = reference.Range;
			_NeedToCachRange = false;
			SetIndexes(_CachedRange);
		}

		public SmartTextBuffer Buffer
		{
			get
			{
				return _Buffer;
			}

			set
			{
				if (_Buffer == value)
					return;
				_Buffer = value;
			}
		}

		public string Text
		{
			get
			{
				// A negative index, such as the -1 left by an Empty range, yields "" without
				// calling the buffer.
				if ((StartPos < 0) || (EndPos < 0) || (Buffer == null))
					return "";
				return Buffer.GetText(this);
			}

			set
			{
				if (Buffer == null)
					return;
				Buffer.SetText(this, value);
			}
		}

		public bool IsEmpty
		{
			get
			{
				return ((Text == null) || (Text.Length == 0));
			}
		}

		public SourceRange Range
		{
			get
			{
				CachRangeIfNeeded(StartPos, EndPos);
				return _CachedRange;
			}

			set
			{
				SetIndexes(value);
				// The flag is set even for an Empty range, so the next read rebuilds the range
				// from whatever indexes remain.
				_NeedToCachRange = true;
			}
		}

		public int StartPos
		{
			get
			{
				return _StartPos;
			}
			set
			{
				if (_StartPos == value)
					return;
				_StartPos = value;
				_NeedToCachRange = true;
			}
		}

		public int EndPos
		{
			get
			{
				return _EndPos;
			}
			set
			{
				if (_EndPos == value)
					return;
				_EndPos = value;
				// The same clamp as in SetIndexes keeps EndPos at or above StartPos; the StartPos
				// setter does not clamp.
				if (_EndPos < _StartPos)
					_EndPos = _StartPos;
				_NeedToCachRange = true;
			}
		}

		public bool OffsetStartPos
		{
			get
			{
				return _OffsetStartPos;
			}

			set
			{
				_OffsetStartPos = value;
			}
		}

		public bool OffsetEndPos
		{
			get
			{
				return _OffsetEndPos;
			}

			set
			{
				_OffsetEndPos = value;
			}
		}

		public int Length
		{
			get
			{
				// With an inclusive end, StartPos 10 and EndPos 14 give 5.
				return EndPos - StartPos + 1;
			}
		}
	}

	public class EditPointReference : TextReference
	{
		EditPoint _EditPoint;
		/// <summary>
		/// Through SetIndexes, the zero-width range gives StartPos equal to EndPos and a Length of
		/// 1.
		/// </summary>
		public EditPointReference(SmartTextBuffer buffer, SourcePoint point, EditPoint editPoint)
			: base(buffer,
				(new SourceRange(point, point)))
		{
			_EditPoint = editPoint;
		}

		public override TextReference Clone()
		{
			// The clone keeps only the start point and shares the same EditPoint instance.
			return new EditPointReference(Buffer, Range.Start, _EditPoint);
		}

		public override void CopyProperties(TextReference reference)
		{
			base.CopyProperties(reference);
			// When the source is a plain TextReference, the current EditPoint is kept.
			if (reference is EditPointReference)
				_EditPoint = ((EditPointReference)reference)._EditPoint;
		}

		public EditPoint EditPoint
		{
			get
			{
				return _EditPoint;
			}

			set
			{
				_EditPoint = value;
			}
		}
	}
}
