/*
 * Base for styles that belong to one document model, may inherit from a parent style of the same
 * type, and carry a deleted flag. Parent changes are checked for cycles and recorded as history
 * items. When a parent is deleted, the child merges the parent's properties and moves up to the
 * grandparent.
 */
#region Using Directives

using System;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Localization;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Styles {
	#region StyleBase (abstract class)
	public abstract class StyleBase<T> where T: StyleBase<T> {
		#region Fields
		T parentStyle;
		DocumentModel documentModel;
		bool deleted = false;
		#endregion
		public StyleBase(DocumentModel documentModel, T parentStyle) {
			Guard.ArgumentNotNull(documentModel, "documentModel");
			if (!IsParentValid(parentStyle))
				Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_InvalidParentStyle);
			this.parentStyle = parentStyle;
			this.documentModel = documentModel;
		}
		#region Properties
		public bool Deleted { get { return deleted; } }
		internal bool DeletedCore { get { return deleted; } set { deleted = value; } }
		public DocumentModel DocumentModel { get { return documentModel; } }
		public virtual T Parent {
			get { return parentStyle; }
			set {
				// Setting the current parent again does nothing and adds no history.
				if (Object.ReferenceEquals(Parent, value))
					return;
				if (!IsParentValid(value))
					Exceptions.ThrowInvalidOperationException(XtraRichTextEditStringId.Msg_InvalidParentStyle);
				ChangeParentStyleHistoryItem<T> historyItem = new ChangeParentStyleHistoryItem<T>(this, Parent, value);
				DocumentModel.History.Add(historyItem);
				historyItem.Execute(DocumentModel);
			}
		}
		#endregion
		bool IsParentValid(T parent) {
			// Walks up from the candidate through its ancestors, and meeting this style means a
			// cycle. For example, if A is B's parent, setting A.Parent to B reaches A and fails. A
			// null parent is always valid.
			for (T current = parent; !Object.ReferenceEquals(current, null); current = current.Parent) {
				if (Object.ReferenceEquals(current, this))
					return false;
			}
			return true;
		}
		#region Implementation
		internal void SetParentStyleCore(T newStyle) {
			this.parentStyle = newStyle;
		}
		protected internal virtual void OnParentDeleting() {
			if (Object.ReferenceEquals(Parent, null))
				Exceptions.ThrowInternalException();
			MergePropertiesWithParent();
			// Goes through the Parent setter, so the move to the grandparent is validated and
			// recorded in history like any other change.
			this.Parent = Parent.Parent;
		}
		protected abstract void MergePropertiesWithParent();
		#endregion
	}
	#endregion
}
