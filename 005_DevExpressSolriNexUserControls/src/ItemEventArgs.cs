using System;

namespace DevExpress.SolriNex.UserControls {
	/// <summary>
	/// A handler of ItemAdding sets Item to the item to add.
	/// </summary>
	public class ItemAddingEventArgs : EventArgs {
		public object Item;
	}

	public class ItemSelectedEventArgs : EventArgs {
		public ItemSelectedEventArgs(object item) {
			Item = item;
		}
		public object Item { get; }
	}

	/// <summary>
	/// A handler of ItemDeleting sets Cancel to keep the item.
	/// </summary>
	public class ItemDeletingEventArgs : ItemSelectedEventArgs {
		public ItemDeletingEventArgs(object item) : base(item) {
		}
		public bool Cancel;
	}

	/// <summary>
	/// A handler of ItemDuplicating sets NewItem to the copy; left null, nothing is added.
	/// </summary>
	public class ItemDuplicatingEventArgs : ItemSelectedEventArgs {
		public ItemDuplicatingEventArgs(object item) : base(item) {
		}
		public object NewItem;
	}

	public class ItemMovedEventArgs : ItemSelectedEventArgs {
		public ItemMovedEventArgs(object item, int oldIndex, int newIndex) : base(item) {
			OldIndex = oldIndex;
			NewIndex = newIndex;
		}
		public int OldIndex { get; }
		public int NewIndex { get; }
	}
}
