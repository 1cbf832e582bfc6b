/*
 * Keeps an ordered list of styles owned by one document model, with the subclass's default style
 * added first at index 0. Add and Delete wrap their work in a history transaction. Each change
 * goes through a history item that is added to the history and then executed. AddCore,
 * RemoveLastStyle and DeleteCore are the raw list and flag operations, without history. Deleting a
 * style lets its children merge and reparent first.
 */
#region Using Directives

using System;
using System.Collections.Generic;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region StyleCollectionBase<TStyle> (abstract class)
	public abstract class StyleCollectionBase<TStyle> where TStyle : StyleBase<TStyle> {
		#region Fields
		List<TStyle> items;
		DocumentModel documentModel;
		#endregion
		public StyleCollectionBase(DocumentModel documentModel) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			this.items = new List<TStyle>();
			this.documentModel = documentModel;
			// The default item is added first, so DefaultItem reads index 0.
			Items.Add(CreateDefaultItem());
		}
		#region Properties
		public TStyle this[int index] { get { return Items[index]; } }
		public int Count { get { return Items.Count; } }
		public TStyle DefaultItem { get { return Items[0]; } }
		public DocumentModel DocumentModel { get { return documentModel; } }
		protected List<TStyle> Items { get { return items; } }
		#endregion
		protected internal abstract TStyle CreateDefaultItem();
		public int Add(TStyle item) {
			Guard.ArgumentNotNull(item, "item");
			// Styles from another document model are refused; references are compared, not
			// equality.
			if (!Object.ReferenceEquals(item.DocumentModel, this.DocumentModel))
				Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_InvalidDocumentModel);
			DocumentModel.History.BeginTransaction();
			try {
				// Missing or deleted parents are added first by recursion, so in a chain
				// grandparent, parent, child the ancestors are handled before the child.
				if (MustAddParent(item))
					Add(item.Parent);
				int existingIndex = Items.IndexOf(item);
				// A style that is already present keeps its index. If it is marked deleted, it
				// goes through AddDeletedStyleHistoryItem rather than being appended a second
				// time.
				if (existingIndex >= 0) {
					if (item.Deleted)
						AddDeletedStyle(item);
					return existingIndex;
				}
				else
					return AddNewStyle(item);
			} finally {
				DocumentModel.History.EndTransaction();
			}
		}
		bool MustAddParent(TStyle style) {
			TStyle parent = style.Parent;
			if (Object.ReferenceEquals(parent, null))
				return false;
			else
				return !Items.Contains(parent) || parent.Deleted;
		}
		int AddNewStyle(TStyle style) {
			AddStyleHistoryItem<TStyle> historyItem = new AddStyleHistoryItem<TStyle>(this, style);
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
			// Returns the last index after the history item has run, which is where an appended
			// style sits.
			return Items.Count - 1;
		}
		void AddDeletedStyle(TStyle style) {
			AddDeletedStyleHistoryItem<TStyle> historyItem = new AddDeletedStyleHistoryItem<TStyle>(style);
			DocumentModel.History.Add(historyItem);
			historyItem.Execute(DocumentModel);
		}
		#region Implementation
		internal void AddCore(TStyle item) {
			Items.Add(item);
		}
		internal void RemoveLastStyle() {
			Items.RemoveAt(Items.Count - 1);
		}
		#endregion
		public void Delete(TStyle style) {
			Guard.ArgumentNotNull(style, "item");
			int index = Items.IndexOf(style);
			// A style not in the collection is ignored and records no history.
			if (index < 0)
				return;
			DocumentModel.History.BeginTransaction();
			try {
				DeleteStyleHistoryItem<TStyle> historyItem = new DeleteStyleHistoryItem<TStyle>(this, style);
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			} finally {
				DocumentModel.History.EndTransaction();
			}
		}
		protected internal virtual void DeleteCore(TStyle style) {
			// Children are notified while this style is not yet flagged, so each can merge
			// properties and move to the grandparent before Deleted turns true.
			NotifyChildrenParentDeleting(style);
			style.DeletedCore = true;
		}
		#region Collection members
		public int IndexOf(TStyle item) {
			return Items.IndexOf(item);
		}
		public bool Contains(TStyle item) {
			return Items.Contains(item);
		}
		#endregion
		protected virtual void NotifyChildrenParentDeleting(TStyle parent) {
			int count = Count;
			for (int i = 0; i < count; i++) {
				TStyle item = Items[i];
				if (Object.ReferenceEquals(item.Parent, parent))
					item.OnParentDeleting();
			}
		}
	}
	#endregion
}
