/*
 * Undo and redo records for style changes: reparenting a style, deleting it, adding it, and
 * restoring a deleted one. Each item holds the style, plus its owner collection or its old and new
 * parents, and acts through Core setters. Deletion is a flag, so undoing a delete clears
 * DeletedCore instead of reinserting. An add appends to the owner and its undo removes the last
 * style, so adds must be undone in reverse order.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region ChangeParentStyleHistoryItem
	/// <summary>
	/// Both parents are stored, and each direction assigns one of them directly. Applying undo or
	/// redo twice gives the same result.
	/// </summary>
	public class ChangeParentStyleHistoryItem<T> : HistoryItem
		where T : StyleBase<T> {
		StyleBase<T> style;
		T oldParentStyle;
		T newParentStyle;

		public ChangeParentStyleHistoryItem(StyleBase<T> style, T oldParentStyle, T newParentStyle) {
			this.style = style;
			this.oldParentStyle = oldParentStyle;
			this.newParentStyle = newParentStyle;
		}
		public T OldParentStyle { get { return oldParentStyle; } }
		public T NewParentStyle { get { return newParentStyle; } }
		public StyleBase<T> Style { get { return style; } }
		public override HistoryOperation Operation { get { return HistoryOperation.ChangeParentStyle; } }
		protected override void UndoCore(DocumentModel documentModel) {
			Style.SetParentStyleCore(OldParentStyle);
		}
		protected override void RedoCore(DocumentModel documentModel) {
			Style.SetParentStyleCore(NewParentStyle);
		}
	}
	#endregion
	#region StyleHistoryItemBase
	/// <summary>
	/// Shared base that requires a non-null style and exposes it to the derived items.
	/// </summary>
	public abstract class StyleHistoryItem<T> : HistoryItem
		where T : StyleBase<T> {
		#region Fields
		T style;
		#endregion
		public StyleHistoryItem(T style) {
			Guard.ArgumentNotNull(style, "style");
			this.style = style;
		}
		public T Style { get { return style; } }
	}
	#endregion
	#region DeleteStyleHistoryItem
	public class DeleteStyleHistoryItem<T> : StyleHistoryItem<T>
		where T : StyleBase<T> {
		StyleCollectionBase<T> owner;
		public DeleteStyleHistoryItem(StyleCollectionBase<T> owner, T style) : base(style) { 
			Guard.ArgumentNotNull(owner, "owner");
			this.owner = owner;
		}
		public override HistoryOperation Operation { get { return HistoryOperation.DeleteStyle; } }
		public StyleCollectionBase<T> Owner { get { return owner; } }
		protected override void UndoCore(DocumentModel documentModel) {
			T style = Style; 
			// The style stays in the collection while deleted, so undo only clears the flag.
			style.DeletedCore = false;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			Owner.DeleteCore(Style);
		}
	}
	#endregion
	#region AddStyleHistoryItem
	public class AddStyleHistoryItem<T> : StyleHistoryItem<T>
		where T : StyleBase<T> {
		StyleCollectionBase<T> owner;
		/// <summary>
		/// Captured at each redo, so undo restores whatever Deleted value the style had before it
		/// was added.
		/// </summary>
		bool oldDeleted;
		public AddStyleHistoryItem(StyleCollectionBase<T> owner, T style) : base(style) { 
			Guard.ArgumentNotNull(owner, "owner");
			this.owner = owner;
		}
		public override HistoryOperation Operation { get { return HistoryOperation.AddStyle; } }
		public StyleCollectionBase<T> Owner { get { return owner; } }
		bool OldDeleted { get { return oldDeleted; } set { oldDeleted = value; } }
		protected override void UndoCore(DocumentModel documentModel) {
			// Removes the last style and assumes it is this item's style. Any later add to the
			// same owner must be undone first.
			this.owner.RemoveLastStyle();
			T style = Style; 
			style.DeletedCore = OldDeleted;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			T style = Style; 
			this.OldDeleted = style.Deleted;
			Owner.AddCore(Style);
			T s = Style; 
			s.DeletedCore = false;
		}
	}
	#endregion
	#region AddDeletedStyleHistoryItem
	/// <summary>
	/// Restores a style that is already in the collection by toggling only its deleted flag. It
	/// reports the same AddStyle operation as AddStyleHistoryItem.
	/// </summary>
	public class AddDeletedStyleHistoryItem<T> : StyleHistoryItem<T> where T : StyleBase<T> {
		public AddDeletedStyleHistoryItem(T style) : base(style) {
		}
		public override HistoryOperation Operation { get { return HistoryOperation.AddStyle; } }
		protected override void UndoCore(DocumentModel documentModel) {
			T style = Style; 
			style.DeletedCore = true;
		}
		protected override void RedoCore(DocumentModel documentModel) {
			T style = Style; 
			style.DeletedCore = false;
		}
	}
	#endregion
}
