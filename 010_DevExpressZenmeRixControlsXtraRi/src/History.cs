using System;
using System.Collections.Generic;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum HistoryOperation {
		None, Composite, IndexChanged, AddStyle, DeleteStyle, ChangeParentStyle, ParagraphStyleChangeAutoUpdateProperty,
		InsertText, SplitTextRange, JoinTextRanges, DeleteTextRanges, InsertParagraph, DeleteParagraphs, MergeParagraphs,
		InsertSection, DeleteSections, InsertNewRow, DeleteRow, InsertTableRow, DeleteTableRow, InsertTableRowCell,
		DeleteTableRowCell, MergeTableCellsHorizontally, MergeTableCellsVertically, BreakTableRowCellsMerge,
		ModifyBorderLineStyle, ModifyBorderLineWidth
	}
	/// <summary>
	/// One undoable change of the document model. Execute performs it for the first time; Undo and
	/// Redo take it back and do it again.
	/// </summary>
	public abstract class HistoryItem {
		public abstract HistoryOperation Operation { get; }
		public virtual void Execute(DocumentModel documentModel) {
			RedoCore(documentModel);
		}
		public void Undo(DocumentModel documentModel) {
			UndoCore(documentModel);
		}
		public void Redo(DocumentModel documentModel) {
			RedoCore(documentModel);
		}
		protected abstract void UndoCore(DocumentModel documentModel);
		protected abstract void RedoCore(DocumentModel documentModel);
	}
	/// <summary>
	/// The items added during one transaction, undone last to first.
	/// </summary>
	public class CompositeHistoryItem : HistoryItem {
		readonly List<HistoryItem> items = new List<HistoryItem>();
		public List<HistoryItem> Items { get { return items; } }
		public override HistoryOperation Operation { get { return HistoryOperation.Composite; } }
		public override void Execute(DocumentModel documentModel) {
		}
		protected override void UndoCore(DocumentModel documentModel) {
			for (int i = items.Count - 1; i >= 0; i--)
				items[i].Undo(documentModel);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			foreach (HistoryItem item in items)
				item.Redo(documentModel);
		}
	}
	/// <summary>
	/// The undo list of a document. Items added while a transaction is open form one undo step;
	/// transactions nest, and the step ends with the outermost one. Adding an item drops the steps
	/// that were undone.
	/// </summary>
	public class History : IDisposable {
		readonly DocumentModel documentModel;
		readonly List<HistoryItem> items = new List<HistoryItem>();
		int current = -1;
		int transactionLevel;
		CompositeHistoryItem transaction;
		public History(DocumentModel documentModel) {
			this.documentModel = documentModel;
		}
		public DocumentModel DocumentModel { get { return documentModel; } }
		public bool CanUndo { get { return current >= 0; } }
		public bool CanRedo { get { return current < items.Count - 1; } }
		public int Count { get { return items.Count; } }
		public virtual void Add(HistoryItem item) {
			if (transaction != null) {
				transaction.Items.Add(item);
				return;
			}
			items.RemoveRange(current + 1, items.Count - current - 1);
			items.Add(item);
			current = items.Count - 1;
		}
		public virtual void BeginTransaction() {
			if (transactionLevel++ == 0)
				transaction = new CompositeHistoryItem();
		}
		public virtual void EndTransaction() {
			if (transactionLevel == 0 || --transactionLevel > 0)
				return;
			CompositeHistoryItem finished = transaction;
			transaction = null;
			if (finished.Items.Count > 0)
				Add(finished.Items.Count == 1 ? finished.Items[0] : finished);
		}
		public virtual void Undo() {
			if (!CanUndo)
				return;
			items[current].Undo(documentModel);
			current--;
		}
		public virtual void Redo() {
			if (!CanRedo)
				return;
			current++;
			items[current].Redo(documentModel);
		}
		public virtual void Dispose() {
			items.Clear();
			current = -1;
		}
	}
	/// <summary>
	/// A history that keeps nothing: changes are made but cannot be undone.
	/// </summary>
	public class EmptyHistory : History {
		public EmptyHistory(DocumentModel documentModel) : base(documentModel) {
		}
		public override void Add(HistoryItem item) {
		}
	}
	/// <summary>
	/// Opens a history transaction for the span of a using block.
	/// </summary>
	public class HistoryTransaction : IDisposable {
		readonly History history;
		public HistoryTransaction(History history) {
			this.history = history;
			history.BeginTransaction();
		}
		public void Dispose() {
			history.EndTransaction();
		}
	}
	/// <summary>
	/// Records an index-based object's move from one cache index to another.
	/// </summary>
	public abstract class IndexChangedHistoryItemCore : HistoryItem {
		public int OldIndex { get; set; }
		public int NewIndex { get; set; }
		public override HistoryOperation Operation { get { return HistoryOperation.IndexChanged; } }
	}
	public class IndexChangedHistoryItem : IndexChangedHistoryItemCore {
		readonly IIndexBasedObject obj;
		public IndexChangedHistoryItem(IIndexBasedObject obj) {
			this.obj = obj;
		}
		public IIndexBasedObject Object { get { return obj; } }
		protected override void UndoCore(DocumentModel documentModel) {
			obj.Index = OldIndex;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			obj.Index = NewIndex;
		}
	}
}
