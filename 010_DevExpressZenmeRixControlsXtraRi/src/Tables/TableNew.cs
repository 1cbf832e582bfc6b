/*
 * Builds a table as a tree: TableNew owns a TableRowCollection, each TableRowNew owns a
 * TableCellCollection, and each TableCellNew points back to its row, so the document model and
 * table style are reached by walking up. Each formatting getter on the table, row and cell
 * chooses, for one mask flag, between the object's own properties and the table style's
 * properties. Public row insertion and deletion go through history items added to
 * DocumentModel.History, while the internal Core methods change the lists directly.
 */
#region Using Directives
using System;
using System.Collections.Generic;
using System.Diagnostics;


using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region Table New
	/// <summary>
	/// ParentCell is the cell given at construction, and null when the one-argument constructor is
	/// used.
	/// </summary>
	public class TableNew {
		/// <summary>
		/// Passed to every row history item that TableRowCollection creates; it is assigned from
		/// outside this class.
		/// </summary>
		int index;
		/// <summary>
		/// Selects the entry of DocumentModel.TableStyles that TableStyle returns; no member of
		/// this class assigns it, so here it keeps its default of 0.
		/// </summary>
		int styleIndex;
		TableCellNew parentCell;
		TableProperties properties; 
		TableRowCollection rows;
		DocumentModel documentModel;
		/// <summary>
		/// Creates a table of one row with one cell and no parent cell.
		/// </summary>
		public TableNew(DocumentModel documentModel) : this(documentModel, null, 1, 1) {
		}
		public TableNew(DocumentModel documentModel, TableCellNew parentCell, int rowCount, int cellCount) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.parentCell = parentCell;
			this.documentModel = documentModel;
			this.properties = new TableProperties(DocumentModel);
			// Rows are created last, because each new row and cell reads DocumentModel back
			// through this table, so documentModel must already be set.
			this.rows = new TableRowCollection(this, rowCount, cellCount);
		}
		#region Properties
		public DocumentModel DocumentModel { get { return documentModel; } }
		public TableProperties TableProperties { get { return properties; } }
		public TableCellNew ParentCell { get { return parentCell; } }
		public TableRowCollection Rows { [DebuggerStepThrough]get { return rows; } }
		/// <summary>
		/// FirstRow and LastRow index the row list directly and throw ArgumentOutOfRangeException
		/// when it is empty.
		/// </summary>
		public TableRowNew FirstRow { get { return Rows.First; } }
		public TableRowNew LastRow { get { return Rows.Last; } }
		public TableStyle TableStyle { get { return DocumentModel.TableStyles[StyleIndex]; } }
		internal int Index { get { return index; } set { index = value; } }
		internal int StyleIndex { get { return styleIndex; } }
		#endregion
		#region Table Properties
		public CellMargins CellMargins { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseCellMargins).CellMargins; } }
		public CellSpacing CellSpacing { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseCellSpacing).CellSpacing; } }
		public WidthUnit TableIndent { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseTableIndent).TableIndent; } }
		public WidthUnit PreferredWidth { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UsePreferredWidth).PreferredWidth; } }
		public TableBorders Borders { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseBorders).Borders; } }
		/// <summary>
		/// Setters write to the table's own TableProperties, while getters go through
		/// GetTablePropertiesSource and so return the style's value whenever the own Use flag for
		/// that mask is not set.
		/// </summary>
		public TableLayoutType TableLayout { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseTableLayout).TableLayout; } set { TableProperties.TableLayout = value; } }
		public TableLookType TableLook { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseTableLook).TableLook; } set { TableProperties.TableLook = value; } }
		public int TableStyleColBandSize { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseTableStyleColBandSize).TableStyleColBandSize; } set { TableProperties.TableStyleColBandSize = value; } }
		public int TableStyleRowBandSize { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseTableStyleRowBandSize).TableStyleRowBandSize; } set { TableProperties.TableStyleRowBandSize = value; } }
		public bool IsTableOverlap { get { return GetTablePropertiesSource(TablePropertiesOptions.Mask.UseIsTableOverlap).IsTableOverlap; } set { TableProperties.IsTableOverlap = value; } }
		#endregion
		/// <summary>
		/// Chooses where a table setting is read from: the table's own properties when GetUse
		/// reports the mask flag as set, otherwise whatever the table style returns for that mask.
		/// If the style returns null as well, the internal-exception helper is called, and the
		/// return null follows it so that every path returns a value. Example: reading TableIndent
		/// with UseTableIndent unset on the table yields
		/// TableStyle.GetTableProperties(UseTableIndent).TableIndent.
		/// </summary>
		public virtual TableProperties GetTablePropertiesSource(TablePropertiesOptions.Mask mask) {
			if (TableProperties.GetUse(mask))
				return TableProperties;
			TableProperties result = TableStyle.GetTableProperties(mask);
			if (result != null)
				return result;
			Exceptions.ThrowInternalException();
			return null;
		}
	}
	#endregion
	#region TableItemCollectionCore
	/// <summary>
	/// Read-only list of items with an owner, serving as the base of the row and cell lists; only
	/// subclasses can change Items.
	/// </summary>
	public class TableItemCollectionCore<TItem, TOwner> {
		List<TItem> items;
		TOwner owner;
		public TableItemCollectionCore(TOwner owner) {
			// A null owner is rejected, since subclasses reach the table and the document model
			// through it.
			Guard.ArgumentNotNull(owner, "owner");
			this.owner = owner;
			this.items = new List<TItem>();
		}
		protected List<TItem> Items { get { return items; } }
		public TItem this[int index] { [DebuggerStepThrough]get { return items[index]; } }
		public int Count { get { return items.Count; } }
		public TOwner Owner { get { return owner; } }
		/// <summary>
		/// First and Last throw when Count is 0; Last reads index Count - 1.
		/// </summary>
		protected internal TItem First { get { return Items[0]; } }
		protected internal TItem Last { get { return Items[Count - 1]; } }
	}
	#endregion
	#region TableRowCollection
	public class TableRowCollection : TableItemCollectionCore<TableRowNew, TableNew> {
		/// <summary>
		/// Builds rowCount rows of cellCount cells each, inserted straight into the list with no
		/// history items; a rowCount of 0 or less leaves the list empty.
		/// </summary>
		public TableRowCollection(TableNew owner, int rowCount, int cellCount) : base(owner) {
			for (int i = 0; i<rowCount; i++)
				this.AddRowCore(i,cellCount);
		}
		#region Properties
		TableNew Table { get { return this.Owner; } }
		DocumentModel DocumentModel { get { return Table.DocumentModel; } }
		#endregion
		/// <summary>
		/// Appends by inserting at Count.
		/// </summary>
		public TableRowNew AddNewRow(int cellCount) {
			return InsertNewRow(Count, cellCount);
		}
		/// <summary>
		/// A negative index is rejected, and an index past the end is clamped to Count, so it
		/// appends: with 3 rows, index 10 becomes 3. The history item is added to
		/// DocumentModel.History before it is executed, and the returned row is whatever sits at
		/// the clamped index after Execute.
		/// </summary>
		public TableRowNew InsertNewRow(int index, int cellCount) {
			Guard.ArgumentNonNegative(index, "index");
			index = Math.Min(index, Count);
			InsertNewTableRowHistoryItem historyItem = new InsertNewTableRowHistoryItem(Table.Index, index, cellCount);
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
			return this[index];
		}
		/// <summary>
		/// Unlike InsertNewRow, an index outside 0 to Count - 1 is an error here rather than being
		/// clamped. The delete is recorded in history before it is executed.
		/// </summary>
		public void DeleteRow(int index) {
			if (index < 0 || index >= Count)
				Exceptions.ThrowArgumentException("index", index);
			DeleteTableRowHistoryItemNew historyItem = new DeleteTableRowHistoryItemNew(Table.Index, index);
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		#region Internal Members
		/// <summary>
		/// The Core members change the list without a history entry; the public methods above go
		/// through history items instead.
		/// </summary>
		internal void AddRowCore(int index, int cellCount) {
			TableRowNew row = new TableRowNew(Table, cellCount);
			AddRowCore(index, row);
		}
		internal void AddRowCore(int index, TableRowNew row) {
			Items.Insert(index, row);
		}
		internal void DeleteRowCore(int index) {
			Items.RemoveAt(index);
		}
		internal int IndexOf(TableRowNew row) {
			return Items.IndexOf(row);
		}
		#endregion
	}
	#endregion
	#region TableCellCollection
	/// <summary>
	/// Cell list of one row; the constructor creates cellCount new cells owned by that row.
	/// </summary>
	public class TableCellCollection : TableItemCollectionCore<TableCellNew, TableRowNew> {
		public TableCellCollection(TableRowNew row, int cellCount) : base(row) {
			for (int i = 0; i < cellCount; i++)
				this.AddCellCore(i);
		}
		#region Properties
		TableRowNew Row { get { return this.Owner; } }
		DocumentModel DocumentModel { get { return this.Row.DocumentModel; } }
		#endregion
		#region Internal Members
		/// <summary>
		/// Creates a TableCellNew bound to this collection's row and inserts it at index.
		/// </summary>
		internal void AddCellCore(int index) {
			this.AddCellCore(index, new TableCellNew(Row));
		}
		internal void AddCellCore(int index, TableCellNew cell) {
			Items.Insert(index, cell);
		}
		#endregion
	}
	#endregion
	#region TableRowNew
	/// <summary>
	/// A row owns its cells and its own TableRowProperties, and reaches DocumentModel through its
	/// table.
	/// </summary>
	public class TableRowNew {
		TableNew table;
		TableRowProperties properties; 
		TableCellCollection cells;
		public TableRowNew(TableNew table, int cellCount) {
			Guard.ArgumentNotNull(table, "table");
			Guard.ArgumentPositive(cellCount, "cellCount");
			// table must be set before the cells and properties are created, because both read
			// DocumentModel through Table.
			this.table = table;
			this.cells = new TableCellCollection(this, cellCount);
			this.properties = new TableRowProperties(DocumentModel);
		}
		#region Properties
		public TableNew Table { get { return table; } }
		public TableRowProperties Properties { get { return properties; } }
		public DocumentModel DocumentModel { get { return Table.DocumentModel; } }
		public TableCellCollection Cells { [DebuggerStepThrough]get { return cells; } }
		public TableCellNew FirstCell { get { return Cells.First; } }
		public TableCellNew LastCell { get { return Cells.Last; } }
		#endregion
		#region Table Properties
		public HeightUnit Height { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseHeight).Height; } }
		public WidthUnit WidthBefore { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseWidthBefore).WidthBefore; } }
		public WidthUnit WidthAfter { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseWidthAfter).WidthAfter; } }
		public CellSpacing CellSpacing { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseCellSpacing).CellSpacing; } }
		/// <summary>
		/// Setters write to the row's own Properties, while getters fall back to the table style
		/// through GetTableRowPropertiesSource.
		/// </summary>
		public bool Header { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseHeader).Header; } set { Properties.Header = value; } }
		public bool HideCellMark { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseHideCellMark).HideCellMark; } set { Properties.HideCellMark = value; } }
		public bool CantSplit { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseCantSplit).CantSplit; } set { Properties.CantSplit = value; } }
		public TableRowAlignment TableRowAlignment { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseTableRowAlignment).TableRowAlignment; } set { Properties.TableRowAlignment = value; } }
		public ConditionalTableStyleFormattingTypes TableRowConditionalFormatting { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseTableRowConditionalFormatting).TableRowConditionalFormatting; } set { Properties.TableRowConditionalFormatting = value; } }
		public int GridAfter { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseGridAfter).GridAfter; } set { Properties.GridAfter = value; } }
		public int GridBefore { get { return GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask.UseGridBefore).GridBefore; } set { Properties.GridBefore = value; } }
		#endregion
		/// <summary>
		/// Uses the same lookup as TableNew.GetTablePropertiesSource, but for row settings. It
		/// returns the row's own properties when their Use flag for mask is set, otherwise
		/// Table.TableStyle.GetTableRowProperties(mask), and otherwise calls the internal-exception
		/// helper.
		/// </summary>
		TableRowProperties GetTableRowPropertiesSource(TableRowPropertiesOptions.Mask mask) {
			if (Properties.GetUse(mask))
				return Properties;
			TableRowProperties result = Table.TableStyle.GetTableRowProperties(mask);
			if (result != null)
				return result;
			Exceptions.ThrowInternalException();
			return null;
		}
	}
	#endregion
	#region TableCellNew
	/// <summary>
	/// A cell inside a TableRowNew; it reaches the table and DocumentModel through its row, so a
	/// null row is rejected.
	/// </summary>
	public class TableCellNew {
		TableRowNew row;
		TableCellProperties properties; 
		/// <summary>
		/// Paragraph positions that are set from outside this class; the class itself only stores
		/// them.
		/// </summary>
		ParagraphIndex startParagraphIndex;
		ParagraphIndex endParagraphIndex;
		public TableCellNew(TableRowNew row) {
			Guard.ArgumentNotNull(row, "row");
			this.row = row;
			this.properties = new TableCellProperties(DocumentModel);
		}
		#region Properties
		public TableRowNew Row { get { return row; } }
		public TableCellProperties Properties { get { return properties; } }
		public DocumentModel DocumentModel { get { return Row.DocumentModel; } }
		public TableNew Table { get { return Row.Table; } }
		internal ParagraphIndex StartParagraphIndex { get { return startParagraphIndex; } set { startParagraphIndex = value; } }
		internal ParagraphIndex EndParagraphIndex { get { return endParagraphIndex; } set { endParagraphIndex = value; } }
		#endregion
		#region Table Cell Properties
		public PreferredWidth PreferredWidth { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UsePreferredWidth).PreferredWidth; } }
		public CellMargins CellMargins { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseCellMargins).CellMargins; } }
		public TableCellBorders Borders { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseBorders).Borders; } }
		/// <summary>
		/// Setters write to the cell's own Properties, while getters pick either the cell's values
		/// or the style's values.
		/// </summary>
		public bool HideCellMark { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseHideCellMark).HideCellMark; } set { Properties.HideCellMark = value; } }
		public bool NoWrap { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseNoWrap).NoWrap; } set { Properties.NoWrap = value; } }
		public bool FitText { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseFitText).FitText; } set { Properties.FitText = value; } }
		public TextDirection TextDirection { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseTextDirection).TextDirection; } set { Properties.TextDirection = value; } }
		public VerticalAlignment VerticalAlignment { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseVerticalAlignment).VerticalAlignment; } set { Properties.VerticalAlignment = value; } }
		public int ColumnSpan { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseColumnSpan).ColumnSpan; } set { Properties.ColumnSpan = value; } }
		public MergingState HorizontalMerging { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseHorizontalMerging).HorizontalMerging; } set { Properties.HorizontalMerging = value; } }
		public MergingState VerticalMerging { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseVerticalMerging).VerticalMerging; } set { Properties.VerticalMerging = value; } }
		public ConditionalTableStyleFormattingTypes CellConditionalFormatting { get { return GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask.UseCellConditionalFormatting).CellConditionalFormatting; } set { Properties.CellConditionalFormatting = value; } }
		#endregion
		/// <summary>
		/// Returns the cell's own properties when the mask's Use flag is set, otherwise the table
		/// style's cell properties for that mask. Example: reading VerticalAlignment with
		/// UseVerticalAlignment unset returns
		/// Table.TableStyle.GetTableCellProperties(UseVerticalAlignment).VerticalAlignment.
		/// </summary>
		TableCellProperties GetTableCellPropertiesSource(TableCellPropertiesOptions.Mask mask) {
			if (Properties.GetUse(mask))
				return Properties;
			TableCellProperties result = Table.TableStyle.GetTableCellProperties(mask);
			if (result != null)
				return result;
			Exceptions.ThrowInternalException();
			return null;
		}
	}
	#endregion
}
