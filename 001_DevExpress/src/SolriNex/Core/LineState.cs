using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	/// <summary>
	/// What the editor's line map says of one line of a view: whether it lies in an outlining
	/// region, whether that region is expanded, and whether the region starts or ends on it (and at
	/// which offset, from 1).
	/// </summary>
	internal sealed class LineState
	{
		public LineStateFlags States;
		public int RegionStartOffset;
		public int RegionEndOffset;

		internal void Clear()
		{
			States = LineStateFlags.None;
			RegionStartOffset = 0;
			RegionEndOffset = 0;
		}

		public bool StartsRegion
		{
			get { return (States & LineStateFlags.RegionStart) == LineStateFlags.RegionStart; }
		}
		public bool EndsRegion
		{
			get { return (States & LineStateFlags.RegionEnd) == LineStateFlags.RegionEnd; }
		}
		/// <summary>In a region that is not expanded.</summary>
		public bool InCollapsedRegion
		{
			get { return (States & LineStateFlags.InRegion) == LineStateFlags.InRegion && (States & LineStateFlags.RegionExpanded) == 0; }
		}
	}

	/// <summary>The states of a view's lines, index 0 for line 1, reused from one refresh to the next.</summary>
	internal sealed class LineStateCollection
	{
		private readonly List<LineState> _States = new List<LineState>();
		private int _Count;

		/// <summary>Makes room for lineCount lines, each with no region.</summary>
		public void Alloc(int lineCount)
		{
			while (_States.Count < lineCount)
				_States.Add(new LineState());
			for (int i = 0; i < lineCount; i++)
				_States[i].Clear();
			_Count = lineCount;
		}

		public int Count
		{
			get { return _Count; }
		}

		/// <summary>The state of a line by index from 0; null past the lines allocated.</summary>
		public LineState this[int index]
		{
			get { return index >= 0 && index < _Count ? _States[index] : null; }
		}
	}
}
