/*
 * Holds a table's rows, properties and style index, and derives a column grid from the cell
 * intervals of its rows, caching the grid until OnTableChanged clears it. It also decides which of
 * two conflicting border sides wins, and provides low-level row insertion and deletion. Vertical
 * merging is expressed by linking cells of consecutive rows through their previous and next
 * merge-group references. CanMergeCells accepts a set of row ranges only when all of them belong
 * to this table and their rows are consecutive.
 */
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
    using System;
    using System.Collections.Generic;
    using System.Drawing;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
    using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
    public class TableCore {
        TableRowCoreCollection rows;
        TableGrid tableGrid;
        DocumentModel documentModel;
        int styleIndex;
        TableProperties properties;
        public TableCore(DocumentModel documentModel) {
            if (documentModel == null)
                Exceptions.ThrowArgumentException("documentModel", documentModel);
            this.documentModel = documentModel;
            this.rows = new TableRowCoreCollection(this);
            this.properties = new TableProperties(this.DocumentModel);
        }
        /// <summary>
        /// Each of the rowCount rows is created with cellCount cells, and both counts must be
        /// positive.
        /// </summary>
        public TableCore(DocumentModel documentModel, int rowCount, int cellCount)
            : this(documentModel) {
            if (rowCount <= 0)
                Exceptions.ThrowArgumentException("rowCount", rowCount);
            if (cellCount <= 0)
                Exceptions.ThrowArgumentException("cellsCount", cellCount);
            for (int i = 0; i < rowCount; i++) {
                rows.Add(new TableRowCore(documentModel, cellCount));
            }
        }
        public virtual TableRowCoreCollection Rows { get { return rows; } }
        public TableProperties Properties { get { return properties; } }
        public DocumentModel DocumentModel { get { return documentModel; } }
        public int StyleIndex {
            get { return styleIndex; }
            // Negative values are rejected. Assigning the current value returns without any
            // further work.
            set {
                if (value < 0)
                    Exceptions.ThrowArgumentException("ParagraphStyleIndex", value);
                if (styleIndex == value)
                    return;
                styleIndex = value;
            }
        }
        #region API
        /// <summary>
        /// The grid is computed lazily and reused. After rows change, the same cached grid is
        /// returned until OnTableChanged clears it.
        /// </summary>
        public virtual TableGrid GetTableGrid() {
            if (tableGrid == null)
                tableGrid = this.CalculateTableGrid();
            return tableGrid;
        }
        #endregion
        protected internal virtual void OnTableChanged() {
            this.tableGrid = null;
        }
        /// <summary>
        /// Folds the rows into one grid. It starts from row 0's intervals and combines the
        /// accumulated intervals with each following row's intervals through the calculator. It
        /// reads Rows[0], so the table is expected to have at least one row.
        /// </summary>
        protected internal virtual TableGrid CalculateTableGrid() {
            TableGridCalculator calculator = new TableGridCalculator();
            List<TableGridInterval> prevIntervals = Rows[0].CreateIntervals();
            int count = Rows.Count;
            for (int i = 1; i < count; i++) {
                List<TableGridInterval> currentIntervals = Rows[i].CreateIntervals();
                prevIntervals = calculator.CalculateTableGrid(prevIntervals, currentIntervals);
            }
            return new TableGrid(prevIntervals);
        }
        /// <summary>
        /// Precedence runs from higher weight, to lower LineStyle value, to the three brightness
        /// measures in order, with a full tie returning firstSide. For example, width 2 with style
        /// value 1 (weight 2) against width 1 with style value 3 (weight 3) picks the second side.
        /// </summary>
        protected internal virtual BorderSideFormattingInfo GetBorderSideFormattingInfo(BorderSideFormattingInfo firstSide, BorderSideFormattingInfo secondSide) {
            if (firstSide == null)
                Exceptions.ThrowArgumentNullException("firstSide");
            if (secondSide == null)
                Exceptions.ThrowArgumentNullException("secondSide");
            int firstWeight = this.CalculateBorderSideWeight(firstSide);
            int secondWeight = this.CalculateBorderSideWeight(secondSide);
            if (firstWeight != secondWeight)
                return (firstWeight > secondWeight) ? firstSide : secondSide;
            // This is reached only when both weights are equal, and the side with the smaller
            // style value then wins.
            if (firstSide.LineStyle != secondSide.LineStyle)
                return (firstSide.LineStyle < secondSide.LineStyle) ? firstSide : secondSide;
            // The first measure that differs decides, and the brighter side wins.
            for (int brightnessTypeIndex = 0; brightnessTypeIndex < 3; brightnessTypeIndex++) {
                int firstBrightness = this.CalculateBrightness(firstSide, brightnessTypeIndex);
                int secondBrightness = this.CalculateBrightness(secondSide, brightnessTypeIndex);
                if (firstBrightness != secondBrightness)
                    return (firstBrightness > secondBrightness) ? firstSide : secondSide;
            }
            return firstSide;
        }
        protected internal virtual int CalculateBorderSideWeight(BorderSideFormattingInfo formattingInfo) {
            if (formattingInfo.LineWidth < 0)
                Exceptions.ThrowArgumentException("formattingInfo.LineWidth", formattingInfo.LineWidth);
            // The weight is the width times the numeric style value; for example, width 4 with
            // style value 3 gives 12.
            return formattingInfo.LineWidth * (int)formattingInfo.LineStyle;
        }
        protected internal virtual int CalculateBrightness(BorderSideFormattingInfo formattingInfo, int brightnessTypeIndex) {
            Color color = formattingInfo.Color;
            // An empty color scores 0 on every measure.
            if (color.IsEmpty)
                return 0;
            int red = color.R;
            int blue = color.B;
            int green = color.G;
            switch (brightnessTypeIndex) {
                // For R=10, G=20 and B=30, case 0 gives 10+30+40=80, case 1 gives 70 and case 2
                // gives 20.
                case 0: return red + blue + 2 * green;
                case 1: return blue + 2 * green;
                case 2: return green;
                default: return 0;
            }
        }
        /// <summary>
        /// Clamps into [0, Rows.Count]: -3 becomes 0, and 9 becomes 4 in a table with 4 rows.
        /// </summary>
        int ValidateNewRowIndex(int index) {
            if (index <= 0)
                index = 0;
            int count = Rows.Count;
            if (index > count)
                index = count;
            return index;
        }
        /// <summary>
        /// A row already in the table is rejected so that it cannot appear twice.
        /// </summary>
        void ValidateNewRow(TableRowCore row) {
            if (row == null)
                Exceptions.ThrowArgumentException("row", row);
            if (Rows.Contains(row))
                Exceptions.ThrowArgumentException("row", row);
        }
        /// <summary>
        /// Unlinks only this one pair, in both directions, and leaves the rest of the chain linked.
        /// </summary>
        static void BreakMergeBetweenCells(TableCellCore firstCell, TableCellCore secondCell) {
            firstCell.NextCellInMergeGroup = null;
            secondCell.PrevCellInMergeGroup = null;
        }
        #region Merging
        /// <summary>
        /// For each cell from startCellIndex on, it cuts the link to the previous cell in its merge
        /// group. In chains built by MergeCellsVerticallyCore, that previous cell is the one in the
        /// row above.
        /// </summary>
        internal void BreakTopMergeCore(TableRowCore row, int startCellIndex) {
            TableCellCoreCollection cells = row.Cells;
            int cellCount = cells.Count;
            for (int i = startCellIndex; i < cellCount; i++) {
                TableCellCore currentCell = cells[i];
                TableCellCore prevCell = currentCell.PrevCellInMergeGroup;
                if (prevCell != null)
                    BreakMergeBetweenCells(prevCell, currentCell);
            }
        }
        /// <summary>
        /// This mirrors BreakTopMergeCore by cutting the link to the next cell in each merge group.
        /// </summary>
        internal void BreakBottomMergeCore(TableRowCore row, int startCellIndex) {
            TableCellCoreCollection cells = row.Cells;
            int cellCount = cells.Count;
            for (int i = startCellIndex; i < cellCount; i++) {
                TableCellCore currentCell = cells[i];
                TableCellCore nextCell = currentCell.NextCellInMergeGroup;
                if (nextCell != null)
                    BreakMergeBetweenCells(currentCell, nextCell);
            }
        }
        /// <summary>
        /// Returns a new collection holding only the ranges whose row belongs to this table, and
        /// the input collection is left unchanged.
        /// </summary>
        internal TableRowCellsRangeCollection FilterForeignRanges(TableRowCellsRangeCollection ranges) {
            TableRowCellsRangeCollection result = new TableRowCellsRangeCollection();
            int count = ranges.Count;
            for (int i = 0; i < count; i++) {
                TableRowCellsRange range = ranges[i];
                if (this.rows.Contains(range.Row))
                    result.Add(range);
            }
            return result;
        }
        /// <summary>
        /// Sorts a copy so that the caller's collection keeps its order.
        /// </summary>
        TableRowCellsRangeCollection CreateSortedRowCellsRanges(TableRowCellsRangeCollection ranges) {
            TableRowCellsRangeCollection rangesCopy = new TableRowCellsRangeCollection();
            rangesCopy.AddRange(ranges);
            rangesCopy.Sort(new TableRowCellRangeRowsOrderComparer(this));
            return rangesCopy;
        }
        /// <summary>
        /// After sorting, each row index must be exactly one more than the previous one. Rows 2, 3,
        /// 4 pass, while 2, 4 fail, and so do two ranges on the same row. A single range passes and
        /// an empty set fails.
        /// </summary>
        internal bool AreAdjacentRowRanges(TableRowCellsRangeCollection ranges) {
            if (ranges.Count <= 0)
                return false;
            TableRowCellsRangeCollection orderedRanges = CreateSortedRowCellsRanges(ranges);
            int currentRowIndex = this.Rows.IndexOf(orderedRanges[0].Row) + 1;
            int count = orderedRanges.Count;
            for(int i=1;i<count;i++) {
                int rowIndex = this.Rows.IndexOf(orderedRanges[i].Row);
                if (rowIndex != currentRowIndex)
                    return false;
                currentRowIndex++;
            }
            return true;
        }
        public bool CanMergeCells(TableRowCellsRangeCollection ranges) {
            TableRowCellsRangeCollection foreignRanges = FilterForeignRanges(ranges);
            int count = foreignRanges.Count;
            // The counts differ when some range's row is outside this table. An empty input is
            // rejected as well.
            if (count <= 0 || ranges.Count != count)
                return false;
            if (!this.AreAdjacentRowRanges(foreignRanges))
                return false;
            return true;
        }
        /// <summary>
        /// cellsIndexes[i] is a cell index in row firstRowIndex + i, so the array length is the
        /// number of rows chained. With firstRowIndex 1 and indexes {0, 2}, cell 0 of row 1 and
        /// cell 2 of row 2 are linked. The first cell's previous link and the last cell's next link
        /// are set to null.
        /// </summary>
        internal void MergeCellsVerticallyCore(int[] cellsIndexes, int firstRowIndex) {
            int columnCount = cellsIndexes.Length;
            int currentRowIndex = firstRowIndex;
            TableCellCore prevCell = null;
            for (int i = 0; i < columnCount; i++) {
                int cellIndex = cellsIndexes[i];
                TableCellCore currentCell = this.Rows[currentRowIndex].Cells[cellIndex];
                currentCell.PrevCellInMergeGroup = prevCell;
                if (prevCell != null)
                    prevCell.NextCellInMergeGroup = currentCell;
                currentCell.NextCellInMergeGroup = null;
                prevCell = currentCell;
                currentRowIndex++;
            }
        }
        /// <summary>
        /// Clears both links of each listed cell, with rows taken the same way as in
        /// MergeCellsVerticallyCore.
        /// </summary>
        internal void UnmergeCellsVertically(int[] cellsIndexes, int firstRowIndex) {
            int columnCount = cellsIndexes.Length;
            int currentRowIndex = firstRowIndex;
            for (int i = 0; i < columnCount; i++) {
                int cellIndex = cellsIndexes[i];
                TableCellCore currentCell = this.Rows[currentRowIndex].Cells[cellIndex];
                currentCell.NextCellInMergeGroup = null;
                currentCell.PrevCellInMergeGroup = null;
                currentRowIndex++;
            }
        }
        #endregion Merging
        #region InsertRow, DeleteRow
        /// <summary>
        /// After clamping, an index at or past the end appends the row and returns Add's result.
        /// Any other index inserts the row and returns that index.
        /// </summary>
        internal int InsertRowCore(int index, TableRowCore row) {
            this.ValidateNewRow(row);
            index = this.ValidateNewRowIndex(index);
            if (index >= Rows.Count)
                return Rows.Add(row);
            Rows.Insert(index, row);
            return index;
        }
        /// <summary>
        /// Returns the removed row. The index is not clamped here.
        /// </summary>
        internal TableRowCore DeleteRowCore(int rowIndex) {
            TableRowCore result = Rows[rowIndex];
            Rows.RemoveAt(rowIndex);
            return result;
        }
        #endregion
    }
}
