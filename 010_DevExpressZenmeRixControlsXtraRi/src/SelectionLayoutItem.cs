/*
 * Builds a tree of selection pieces that mirrors the layout hierarchy: document, then pages, then
 * columns, then rows. Each level resolves the start and end positions to its own detail level,
 * finds the boxes holding them, and makes one child for each selected box. The first and last
 * boxes get partial children and the boxes between them get entire ones. Update on a level creates
 * its children and then calls Update on each child, so one Update on the root builds the whole
 * tree down to row rectangles. Draw walks the same tree to the row leaves.
 */
using System;
using System.Collections.Generic;
using System.Drawing;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region SelectionLayoutItem (abstract class)
	/// <summary>
	/// T is the kind of box this level splits the selection across.
	/// </summary>
	public abstract class SelectionLayoutItem<T> : ISelectionLayoutItem where T : Box {
		#region Fields
		DocumentLayout documentLayout;
		DocumentLayoutPosition start;
		DocumentLayoutPosition end;
		List<ISelectionLayoutItem> nestedItems;
		#endregion
		protected SelectionLayoutItem(DocumentLayout documentLayout, DocumentLayoutPosition start, DocumentLayoutPosition end) {
			Guard.ArgumentNotNull(documentLayout, "documentLayout");
			this.documentLayout = documentLayout;
			this.start = start;
			this.end = end;
			this.nestedItems = new List<ISelectionLayoutItem>();
			// Both positions must resolve to this level's box, or an internal exception is raised.
			// DetailsLevel is read here, during base construction, so overrides must not depend on
			// fields set in derived constructors.
			if (!start.Update(DocumentLayout.Pages, DetailsLevel))
				Exceptions.ThrowInternalException();
			if (!end.Update(DocumentLayout.Pages, DetailsLevel))
				Exceptions.ThrowInternalException();
		}
		#region Properties
		public DocumentLayout DocumentLayout {
			get { return documentLayout; }
		}
		public DocumentLayoutPosition Start {
			get { return start; }
		}
		public DocumentLayoutPosition End {
			get { return end; }
		}
		public List<ISelectionLayoutItem> NestedItems {
			get { return nestedItems; }
		}
		#endregion
		#region Methods
		public virtual void Update() {
			T first = GetBox(start);
			T last = GetBox(end);
			// Start and end in the same box give one partial child. Otherwise the selection is
			// split; for example, a start on page 2 and an end on page 5 give a partial page 2,
			// entire pages 3 and 4, and a partial page 5.
			if (Object.ReferenceEquals(first, last))
				AddSelectionLayoutItem(first, CreatePartialSelectionItem(start, end));
			else {
				// The first child runs from the start to the last position inside the first box,
				// so its own start and end lie within that one box.
				ISelectionLayoutItem item = CreateFirstPartialSelectionItem(start, new DocumentLayoutPosition(DocumentLayout, first.GetLastPosition(DocumentLayout.DocumentModel).LogPosition)); // notice: model position type !
				AddSelectionLayoutItem(first, item);
				int firstIndex = BoxCollection.IndexOf(first) + 1;
				int lastIndex = BoxCollection.IndexOf(last) - 1;
				// The middle boxes are found by index in BoxCollection. When first and last are
				// adjacent, firstIndex is greater than lastIndex and no entire children are made.
				for (int i = firstIndex; i <= lastIndex; i++) {
					T box = BoxCollection[i];
					AddSelectionLayoutItem(box, CreateEntireSelectionItem(box));
				}
				item = CreateLastPartialSelectionItem(new DocumentLayoutPosition(DocumentLayout, last.GetFirstPosition(DocumentLayout.DocumentModel).LogPosition), end); // notice: model position type !
				AddSelectionLayoutItem(last, item);
			}
			// Runs only after all children exist, so each child builds its own subtree in order.
			UpdateNestedItems();
		}
		/// <summary>
		/// Hook for levels that must also index children by box; here the child is only appended.
		/// </summary>
		protected internal virtual void AddSelectionLayoutItem(T box, ISelectionLayoutItem item) {
			this.NestedItems.Add(item);
		}
		protected internal virtual ISelectionLayoutItem CreateEntireSelectionItem(T box) {
			DocumentModel model = this.DocumentLayout.DocumentModel;
			// Positions spanning the whole box make an entire child through the same partial-style
			// constructor path.
			DocumentLayoutPosition start = new DocumentLayoutPosition(this.DocumentLayout, box.GetFirstPosition(model).LogPosition);
			DocumentLayoutPosition end = new DocumentLayoutPosition(this.DocumentLayout, box.GetLastPosition(model).LogPosition);
			return CreateEntireSelectionItemCore(start, end);
		}
		public virtual void Draw(Graphics gr, SelectionPainter selectionPainter) {
			int count = this.nestedItems.Count;
			for (int i = 0; i < count; i++)
				this.nestedItems[i].Draw(gr, selectionPainter);
		}
		public virtual void UpdateNestedItems() {
			int count = this.nestedItems.Count;
			for (int i = 0; i < count; i++)
				this.nestedItems[i].Update();
		}
		protected internal virtual ISelectionLayoutItem CreateFirstPartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return CreatePartialSelectionItem(start, end);
		}
		protected internal virtual ISelectionLayoutItem CreateLastPartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return CreatePartialSelectionItem(start, end);
		}
		#endregion
		#region Abstract members
		/// <summary>
		/// The collection whose indexes order the boxes between first and last.
		/// </summary>
		protected internal abstract BoxCollectionBase<T> BoxCollection { get; }
		protected internal abstract T GetBox(DocumentLayoutPosition pos);
		protected abstract DocumentLayoutDetailsLevel DetailsLevel { get; }
		protected internal abstract ISelectionLayoutItem CreatePartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end);
		protected internal abstract ISelectionLayoutItem CreateEntireSelectionItemCore(DocumentLayoutPosition start, DocumentLayoutPosition end);
		#endregion
	}
	#endregion
	public class DocumentSelectionLayout : SelectionLayoutItem<Page> {
		PageSelectionTable pageSelectionTable;
		#region Constructors
		public DocumentSelectionLayout(DocumentLayout documentLayout, DocumentLayoutPosition start, DocumentLayoutPosition end)
			: base(documentLayout, start, end) {
			this.pageSelectionTable = new PageSelectionTable();
		}
		#endregion
		/// <summary>
		/// Pages are ordered across the whole document layout.
		/// </summary>
		protected internal override BoxCollectionBase<Page> BoxCollection { get { return DocumentLayout.Pages; } }
		public PageSelectionTable PageSelectionTable { get { return pageSelectionTable; } }
		protected override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Page; } }
		protected internal override Page GetBox(DocumentLayoutPosition pos) {
			return pos.Page;
		}
		/// <summary>
		/// Also records which child belongs to which page, so a page's selection can be looked up
		/// directly.
		/// </summary>
		protected internal override void AddSelectionLayoutItem(Page box, ISelectionLayoutItem item) {
			base.AddSelectionLayoutItem(box, item);
			PageSelectionTable.Add(box, item);
		}
		protected internal override ISelectionLayoutItem CreatePartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return new PageSelectionLayout(DocumentLayout, start, end);
		}
		protected internal override ISelectionLayoutItem CreateEntireSelectionItemCore(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return new PageSelectionLayout(DocumentLayout, start, end);
		}
	}
	public class PageSelectionLayout : SelectionLayoutItem<Column> {
		#region Constructors
		public PageSelectionLayout(DocumentLayout documentLayout, DocumentLayoutPosition start, DocumentLayoutPosition end) : base(documentLayout, start, end) {
		}
		#endregion
		/// <summary>
		/// Indexed within the start's page. This is enough because the parent splits the selection
		/// at page boundaries, so start and end share a page.
		/// </summary>
		protected internal override BoxCollectionBase<Column> BoxCollection { get { return Start.Page.Columns; } }
		protected override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Column; } }
		protected internal override Column GetBox(DocumentLayoutPosition pos) {
			return pos.Column;
		}
		protected internal override ISelectionLayoutItem CreatePartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return new ColumnSelectionLayout(DocumentLayout, start, end);
		}
		protected internal override ISelectionLayoutItem CreateEntireSelectionItemCore(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			return new ColumnSelectionLayout(DocumentLayout, start, end);
		}
	}
	public class ColumnSelectionLayout : SelectionLayoutItem<Row> {
		#region Constructors
		public ColumnSelectionLayout(DocumentLayout documentLayout, DocumentLayoutPosition start, DocumentLayoutPosition end)
			: base(documentLayout, start, end) {
		}
		#endregion
		/// <summary>
		/// Indexed within the start's column. The parent splits at column boundaries, so start and
		/// end share a column.
		/// </summary>
		protected internal override BoxCollectionBase<Row> BoxCollection { get { return Start.Column.Rows; } }
		protected override DocumentLayoutDetailsLevel DetailsLevel { get { return DocumentLayoutDetailsLevel.Row; } }
		protected internal override Row GetBox(DocumentLayoutPosition pos) {
			return pos.Row;
		}
		#region CreatePartialSelectionItem
		/// <summary>
		/// Row pieces read character bounds, so both positions are resolved down to character level
		/// first; failure raises an internal exception.
		/// </summary>
		protected internal virtual void ValidatePositions(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			if (!start.Update(DocumentLayout.Pages, DocumentLayoutDetailsLevel.Character))
				Exceptions.ThrowInternalException();
			if (!end.Update(DocumentLayout.Pages, DocumentLayoutDetailsLevel.Character))
				Exceptions.ThrowInternalException();
		}
		protected internal override ISelectionLayoutItem CreatePartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			ValidatePositions(start, end);
			return new PartialRowSelectionLayout(start, end);
		}
		/// <summary>
		/// The first row in a split selection includes its end character, because that end is the
		/// row's last position.
		/// </summary>
		protected internal override ISelectionLayoutItem CreateFirstPartialSelectionItem(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			ValidatePositions(start, end);
			return new FirstPartialRowSelectionLayout(start, end);
		}
		/// <summary>
		/// A fully covered row needs no positions; it takes its extent straight from its boxes.
		/// </summary>
		protected internal override ISelectionLayoutItem CreateEntireSelectionItem(Row box) {
			return new EntireRowSelectionLayout(box);
		}
		#endregion
		protected internal override ISelectionLayoutItem CreateEntireSelectionItemCore(DocumentLayoutPosition start, DocumentLayoutPosition end) {
			// This is not reached through Update, because CreateEntireSelectionItem is overridden
			// above and does not call it. Reaching it raises an internal exception.
			Exceptions.ThrowInternalException();
			return null;
		}
	}
}
