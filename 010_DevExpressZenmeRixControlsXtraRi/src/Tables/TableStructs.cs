/*
 * Table helper structures: validated cell ranges within a row and a collection that keeps at most
 * one range per row, border accessors that read each side's formatting from a cell, and
 * column-grid types. TableGridCalculator merges two rows' interval lists into common grid columns.
 * It walks both lists with TableGridIntervalIterator, which hands out working copies and shrinks
 * the current interval by whatever part has been consumed. AutofitTableLayoutCalculator resizes a
 * span of grid columns toward a target width. It always gives the last column in the span the
 * rounding remainder, so the column widths add up exactly to the target.
 */
using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableRowCellsRange
	public class TableRowCellsRange {
		#region Fields
		readonly TableRowCore row;
		readonly int firstCellIndex;
		readonly int cellCount;
		#endregion
		public TableRowCellsRange(TableRowCore row, int firstCellIndex, int cellCount) {
			if (row == null)
				Exceptions.ThrowArgumentException("row", row);
			// For example, a row with 4 cells accepts first index 2 with count 2, but rejects
			// count 3 because 2 + 3 exceeds 4.
			if (firstCellIndex < 0 || firstCellIndex >= row.Cells.Count)
				Exceptions.ThrowArgumentException("firstCellIndex", firstCellIndex);
			if (cellCount <= 0)
				Exceptions.ThrowArgumentException("cellCount", cellCount);
			if (firstCellIndex + cellCount > row.Cells.Count)
				Exceptions.ThrowArgumentException("firstCellIndex + cellsCount", firstCellIndex + cellCount);
			this.row = row;
			this.firstCellIndex = firstCellIndex;
			this.cellCount = cellCount;
		}
		#region Properties
		public TableRowCore Row { get { return row; } }
		public int CellCount { get { return cellCount; } }
		public int FirstCellIndex { get { return firstCellIndex; } }
		#endregion
	}
	#endregion
	#region TableRowCellsRangeCollection
	public class TableRowCellsRangeCollection : System.Collections.CollectionBase {
		public TableRowCellsRange this[int index] { get { return (TableRowCellsRange)List[index]; } }
		public void CopyTo(TableRowCellsRange[] array, int index) { ((System.Collections.ICollection)this).CopyTo(array, index); }
		/// <summary>
		/// Keeps one range per row: a range for a row that is already present overwrites the old
		/// entry at its index, and that index is returned instead of a new one.
		/// </summary>
		public int Add(TableRowCellsRange range) {
			int index = FindRangeWithSameRow(range);
			if (index < 0)
				return List.Add(range);
			else
				this.List[index] = range;
			return index;
		}
		public int IndexOf(TableRowCellsRange range) {
			return List.IndexOf(range);
		}
		public bool Contains(TableRowCellsRange range) {
			return List.Contains(range);
		}
		public void Remove(TableRowCellsRange range) {
			int index = IndexOf(range);
			if (index >= 0)
				this.List.RemoveAt(index);
		}
		public void Insert(int index, TableRowCellsRange range) {
			// Unlike Add, inserting a range for a row that is already present is treated as an
			// internal error rather than a replacement.
			if (FindRangeWithSameRow(range) >= 0)
				Exceptions.ThrowInternalException();
			List.Insert(index, range);
		}
		public void Sort(System.Collections.IComparer comparer) {
			this.InnerList.Sort(comparer);
		}
		public void AddRange(TableRowCellsRangeCollection src) {
			// Appends through InnerList, so neither the same-row lookup of Add nor the check of
			// Insert runs here.
			this.InnerList.AddRange(src);
		}
		/// <summary>
		/// Matches on row reference identity with a linear scan and returns -1 when no range uses
		/// that row.
		/// </summary>
		internal int FindRangeWithSameRow(TableRowCellsRange range) {
			TableRowCore row = range.Row;
			int count = this.Count;
			for (int i = 0; i < count; i++) {
				if (this[i].Row == row)
					return i;
			}
			return -1;
		}
	}
	#endregion
}
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region BorderSideFormattingTableCellCoreAccessor
	public abstract class BorderSideFormattingTableCellCoreAccessor : BorderSideCoreFormattingAccessor {
		#region Fields
		TableCellCore cell;
		#endregion
		protected internal abstract BorderSide BorderSide { get; }
		/// <summary>
		/// Maps each of the eight handled sides to its own accessor subclass; any other value
		/// throws an internal exception.
		/// </summary>
		public static BorderSideFormattingTableCellCoreAccessor Create(TableCellCore cell, BorderSide borderSide) {
			switch (borderSide) {
				case BorderSide.Left:
					return new BorderSideFormattingTableCellCoreLeftAccessor(cell);
				case BorderSide.Right:
					return new BorderSideFormattingTableCellCoreRightAccessor(cell);
				case BorderSide.Top:
					return new BorderSideFormattingTableCellCoreTopAccessor(cell);
				case BorderSide.Bottom:
					return new BorderSideFormattingTableCellCoreBottomAccessor(cell);
				case BorderSide.Vertical:
					return new BorderSideFormattingTableCellCoreVerticalAccessor(cell);
				case BorderSide.Horizontal:
					return new BorderSideFormattingTableCellCoreHorizontalAccessor(cell);
				case BorderSide.DiagonalUp:
					return new BorderSideFormattingTableCellCoreDiagonalUpAccessor(cell);
				case BorderSide.DiagonalDown:
					return new BorderSideFormattingTableCellCoreDiagonalDownAccessor(cell);
				default:
					Exceptions.ThrowInternalException();
					return null;
			}
		}
		protected BorderSideFormattingTableCellCoreAccessor(TableCellCore cell) {
			this.cell = cell;
		}
		/// <summary>
		/// Looks up the cell's border formatting again on every read, keyed by the side that the
		/// subclass reports.
		/// </summary>
		protected override BorderSideFormatting BorderSideFormatting { get { 
			return cell.Borders.Formatting[this.BorderSide]; 
		} }
		protected override BorderSideCoreFormattingAccessor ParentAccessor { get { return null; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreLeftAccessor
	public class BorderSideFormattingTableCellCoreLeftAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreLeftAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Left; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreRightAccessor
	public class BorderSideFormattingTableCellCoreRightAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreRightAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Right; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreTopAccessor
	public class BorderSideFormattingTableCellCoreTopAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreTopAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Top; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreBottomAccessor
	public class BorderSideFormattingTableCellCoreBottomAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreBottomAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Bottom; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreVerticalAccessor
	public class BorderSideFormattingTableCellCoreVerticalAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreVerticalAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Vertical; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreHorizontalAccessor
	public class BorderSideFormattingTableCellCoreHorizontalAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreHorizontalAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.Horizontal; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreDiagonalUpAccessor
	public class BorderSideFormattingTableCellCoreDiagonalUpAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreDiagonalUpAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.DiagonalUp; } }
	}
	#endregion
	#region BorderSideFormattingTableCellCoreDiagonalDownAccessor
	public class BorderSideFormattingTableCellCoreDiagonalDownAccessor : BorderSideFormattingTableCellCoreAccessor {
		public BorderSideFormattingTableCellCoreDiagonalDownAccessor(TableCellCore cell) : base(cell) { }
		protected internal override BorderSide BorderSide { get { return BorderSide.DiagonalDown; } }
	}
	#endregion
	#region TableCellCoreBorders
	public class TableCellCoreBorders : BordersCore {
		TableCellCore cell;
		public TableCellCoreBorders(TableCellCore cell) {
			this.cell = cell;
			Init(cell.DocumentModel);
		}
		protected override BorderSideCoreFormattingAccessor[] CreateAccessors() {
			int count = 8;
			BorderSideCoreFormattingAccessor[] accessors = new BorderSideCoreFormattingAccessor[count];
			// Relies on BorderSide values 0 through 7 each being one of the eight sides that
			// Create handles; a value outside that set would reach Create's default branch and
			// throw.
			for (int i = 0; i < count; i++)
				accessors[i] = BorderSideFormattingTableCellCoreAccessor.Create(this.cell, (BorderSide)i);
			return accessors;
		}
	}
	#endregion
}
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native {
	#region TableGrid
	public class TableGrid {
		#region Fields
		readonly TableGridColumnCollection columnsCollection;
		#endregion
		public TableGrid() {
			this.columnsCollection = new TableGridColumnCollection();
		}
		/// <summary>
		/// Makes one column per interval and takes only the interval's width; ColumnSpan is not
		/// used here.
		/// </summary>
		public TableGrid(List<TableGridInterval> intervals) {
			this.columnsCollection = new TableGridColumnCollection();
			int count = intervals.Count;
			for (int i = 0; i < count; i++)
				this.columnsCollection.Add(new TableGridColumn(intervals[i].Width));
		}
		#region Properties
		public TableGridColumn this[int index] { get { return columnsCollection[index]; } }
		public TableGridColumnCollection Columns { get { return columnsCollection; } }
		#endregion
		public TableGrid Copy() {
			TableGrid copy = new TableGrid();
			int count = Columns.Count;
			for (int i = 0; i < count; i++)
				copy.Columns.Add(Columns[i]);
			return copy;
		}
	}
	#endregion
	#region TableGridColumn
	public class TableGridColumn {
		#region Fields
		int width;
		int minWidth;
		int maxWidth;
		#endregion
		public TableGridColumn() { }
		/// <summary>
		/// Rejects negative widths; the parameterless constructor leaves the width and both bounds
		/// at zero.
		/// </summary>
		public TableGridColumn(int width) {
			if (width < 0)
				Exceptions.ThrowArgumentException("width", width);
			this.width = width;
		}
		public int Width { 
			get { return width; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("width", value);
				width = value;
			}
		}
		public int MinWidth {
			get { return minWidth; } 
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("minWidth", value);
				minWidth = value;
			}
		}
		public int MaxWidth {
			get { return maxWidth; }
			set {
				if (value < 0)
					Exceptions.ThrowArgumentException("maxWidth", value);
				maxWidth = value;
			}
		}
	}
	#endregion
	#region TableGridColumnCollection
	public class TableGridColumnCollection : List<TableGridColumn> {
		public void AddRange() {
		}
	}
	#endregion
	#region TableGridCalculator
	public class TableGridCalculator {
		public TableGridCalculator() { }
		public virtual List<TableGridInterval> CalculateTableGrid(List<TableGridInterval> currentRow, List<TableGridInterval> nextRow) {
			if (currentRow == null)
				Exceptions.ThrowArgumentNullException("currentRow");
			if (nextRow == null)
				Exceptions.ThrowArgumentNullException("nextRow");
			List<TableGridInterval> result = CalculateTableGridPartially(currentRow, nextRow);
			return result;
		}
		/// <summary>
		/// Each step emits the interval with the smaller span and consumes it from both rows. For
		/// example, current [(100,2),(50,1)] and next [(60,1),(90,2)] first emit (60,1), which
		/// leaves current at (40,1) and next at (90,2). The walk then emits (40,1), leaving (50,1)
		/// on both sides, and finishes with (50,1). The result is [(60,1),(40,1),(50,1)].
		/// </summary>
		protected internal virtual List<TableGridInterval> CalculateTableGridPartially(List<TableGridInterval> currentRow, List<TableGridInterval> nextRow) {
			List<TableGridInterval> intervals = new List<TableGridInterval>();
			TableGridIntervalIterator currentIterator = new TableGridIntervalIterator(currentRow);
			TableGridIntervalIterator nextIterator = new TableGridIntervalIterator(nextRow);
			while (!currentIterator.EndOfIntervals && !nextIterator.EndOfIntervals) {
				TableGridInterval info = currentIterator.CurrentInterval;
				TableGridInterval nextInfo = nextIterator.CurrentInterval;
				TableGridInterval newInterval = CalculateNewInterval(info, nextInfo);
				intervals.Add(newInterval);
				nextIterator.Advance(newInterval);
				currentIterator.Advance(newInterval);
			}
			// Once one row runs out, whatever remains of the other row is appended unchanged; at
			// most one of these two calls adds anything.
			CopyRestIntervals(currentIterator, intervals);
			CopyRestIntervals(nextIterator, intervals);
			return intervals;
		}
		/// <summary>
		/// With unequal spans, the interval with the smaller span is returned as is. With equal
		/// spans, a new interval takes the wider of the two widths.
		/// </summary>
		TableGridInterval CalculateNewInterval(TableGridInterval currentRowInterval, TableGridInterval nextRowInterval) {
			int currentRowSpan = currentRowInterval.ColumnSpan;
			int nextRowSpan = nextRowInterval.ColumnSpan;
			if (currentRowSpan > nextRowSpan)
				return nextRowInterval;
			if (currentRowSpan < nextRowSpan)
				return currentRowInterval;
			int width = Math.Max(currentRowInterval.Width, nextRowInterval.Width);
			return new TableGridInterval(width, currentRowSpan);
		}
		void CopyRestIntervals(TableGridIntervalIterator source, List<TableGridInterval> collection) {
			while (!source.EndOfIntervals) {
				TableGridInterval current = source.CurrentInterval;
				collection.Add(current);
				// Advancing by the interval itself gives a span difference of zero, so each call
				// moves to the next whole interval.
				source.Advance(current);
			}
		}
	}
	#endregion
	#region TableGridIntervalIterator
	public class TableGridIntervalIterator {
		#region Fields
		List<TableGridInterval> intervals;
		int currentIntervalIndex;
		TableGridInterval currentInterval;
		#endregion
		public TableGridIntervalIterator(List<TableGridInterval> intervals) {
			if (intervals == null)
				Exceptions.ThrowArgumentNullException("intervals");
			this.intervals = intervals;
			Reset();
		}
		#region Properties
		public List<TableGridInterval> Intervals { get { return intervals; } }
		internal int CurrentIntervalIndex { get { return currentIntervalIndex; } }
		public bool EndOfIntervals { get { return CurrentInterval == null; } }
		public TableGridInterval CurrentInterval { get { return currentInterval; } }
		#endregion
		public void Reset() {
			currentIntervalIndex = -1;
			currentInterval = null;
			MoveNextInterval();
		}
		/// <summary>
		/// Hands out a fresh copy of the stored interval, so Advance can replace the current
		/// interval without touching the caller's list.
		/// </summary>
		internal bool MoveNextInterval() {
			this.currentIntervalIndex++;
			if (currentIntervalIndex >= intervals.Count) {
				currentInterval = null;
				return false;
			}
			TableGridInterval interval = Intervals[CurrentIntervalIndex];
			this.currentInterval = new TableGridInterval(interval.Width, interval.ColumnSpan);
			return true;
		}
		/// <summary>
		/// Expects the given span to be no larger than the current one, which the calculator
		/// ensures by passing the smaller interval. For example, current (100,2) advanced by (60,1)
		/// becomes (40,1), and the width is clamped at zero. An equal span moves on to the next
		/// interval.
		/// </summary>
		public bool Advance(TableGridInterval interval) {
			int columnSpanSubtraction = CurrentInterval.ColumnSpan - interval.ColumnSpan;
			if (columnSpanSubtraction == 0)
				return MoveNextInterval();
			this.currentInterval = new TableGridInterval(Math.Max(CurrentInterval.Width - interval.Width, 0), columnSpanSubtraction);
			return true;
		}
	}
	#endregion
	#region TableGridInterval
	public class TableGridInterval {
		#region Fields
		int width;
		int colSpan;
		#endregion
		public TableGridInterval() { }
		public TableGridInterval(int width, int colSpan) {
			this.width = width;
			this.colSpan = colSpan;
		}
		#region Properties
		public int Width { get { return width; } }
		public int ColumnSpan { get { return colSpan; } }
		#endregion
		public override bool Equals(object obj) {
			TableGridInterval other = obj as TableGridInterval;
			if (Object.ReferenceEquals(other, null))
				return false;
			return Width == other.Width && ColumnSpan == other.ColumnSpan;
		}
		public override int GetHashCode() {
			return base.GetHashCode();
		}
		public override string ToString() {
			return String.Format("Width = {0}, ColumnSpan = {1}", Width, ColumnSpan);
		}
	}
	#endregion
	#region AutofitTableLayoutCalculator
	public class AutofitTableLayoutCalculator {
		/// <summary>
		/// If shrinking columns only part of the way toward their minimums covers the required
		/// reduction, the reduction is split in proportion to each column's slack. Otherwise every
		/// column drops to its minimum and the remaining reduction is shared in proportion to those
		/// minimums. For example, widths [100,200] with minimums [60,80] and a target of 250 give
		/// slack [40,120], total 160, against a needed 50. Column 0 loses 40*50/160 = 12 and the
		/// last column loses the remaining 38, giving [88,162].
		/// </summary>
		public void CompressTableGrid(TableGrid grid, int startIndex, int endIndex, int newTableWidth) {
			List<int> differences = new List<int>();
			int totalDifferenceWidth = 0;
			int oldTableWidth = 0;
			for (int i = startIndex; i <= endIndex; i++) {
				oldTableWidth += grid[i].Width;
				int difference = grid[i].Width - grid[i].MinWidth;
				differences.Add(difference);
				totalDifferenceWidth += difference;
			}
			int deltaTableWidth = oldTableWidth - newTableWidth;
			if (totalDifferenceWidth > deltaTableWidth) {
				CompressProportionallyWidthCore(grid, startIndex, differences, totalDifferenceWidth, deltaTableWidth);
				return;
			}
			for (int i = startIndex; i <= endIndex; i++)
				grid.Columns[i].Width -= differences[i - startIndex];
			// After dropping to minimums, for example [60,80] (140 in total) with a target of 100,
			// this step removes 60*40/140 = 17 and then the remaining 23, giving [43,57].
			ChangeColumnsProportionally(grid, startIndex, endIndex, oldTableWidth - totalDifferenceWidth, newTableWidth);
		}
		/// <summary>
		/// Shares newWidth in proportion to each column's MinWidth + MaxWidth. Any share above
		/// MaxWidth becomes the new Min, Max and Width; any other share becomes only the new
		/// MinWidth. For example, minimums [10,20], maximums [30,60] and newWidth 120 give sums 40
		/// and 80. Column 0 receives 40, which is above 30, so all three of its values become 40.
		/// The last column receives the remaining 80, which is above 60, so its values become 80.
		/// </summary>
		public void EnlargeProportionallyAverageWidth(TableGrid grid, int startIndex, int endIndex, int newWidth) {
			List<int> averageWidths = new List<int>();
			int averageWidthSum = 0;
			for (int i = startIndex; i <= endIndex; i++) {
				int averageWidth = grid[i].MaxWidth + grid[i].MinWidth;
				averageWidths.Add(averageWidth);
				averageWidthSum += averageWidth;
			}
			int restWidth = newWidth;
			for (int i = startIndex; i <= endIndex; i++) {
				int deltaWidth = i != endIndex ? averageWidths[i - startIndex] * newWidth / averageWidthSum : restWidth;
				if (deltaWidth > grid[i].MaxWidth)
					grid[i].MaxWidth = grid[i].MinWidth = grid[i].Width = deltaWidth;
				else
					grid[i].MinWidth = deltaWidth;
				restWidth -= deltaWidth;
			}
		}
		public void ChangeColumnsProportionally(TableGrid grid, int startIndex, int endIndex, int initialWidth, int newWidth) {
			// Works with the size of the change and picks grow or shrink from the comparison
			// below. The last column takes the rest, so integer division never leaves the total
			// off target.
			int deltaWidth = Math.Abs(newWidth - initialWidth);
			int restWidth = deltaWidth;
			for (int i = startIndex; i <= endIndex; i++) {
				int deltaColumnWidth = i != endIndex ? grid[i].Width * deltaWidth / initialWidth : restWidth;
				if (initialWidth > newWidth)
					grid[i].Width -= deltaColumnWidth;
				else
					grid[i].Width += deltaColumnWidth;
				restWidth -= deltaColumnWidth;
			}
		}
		/// <summary>
		/// Items holds one entry per column, starting at grid column startIndex.
		/// </summary>
		void CompressProportionallyWidthCore(TableGrid grid, int startIndex, List<int> items, int totalItemsWidth, int deltaTableWidth) {
			int restTableDeltaWidth = deltaTableWidth;
			int columnCount = items.Count;
			for (int i = 0; i < columnCount; i++) {
				// Integer division rounds each share down, and the last column absorbs the
				// leftover so the total removed equals deltaTableWidth exactly.
				int deltaWidth = (i != columnCount - 1) ? items[i] * deltaTableWidth / totalItemsWidth : restTableDeltaWidth;
				grid.Columns[startIndex + i].Width -= deltaWidth;
				restTableDeltaWidth -= deltaWidth;
			}
		}
	}
	#endregion
}
