using System.Collections.Generic;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	/// <summary>
	/// Holds each distinct item once and hands out its index: equal items (by Equals) share one
	/// index. The default item, when there is one, has index 0.
	/// </summary>
	public abstract class UniqueItemsCache<T> {
		readonly List<T> items = new List<T>();
		protected UniqueItemsCache() {
			InitItems();
		}
		protected internal List<T> Items { get { return items; } }
		public int Count { get { return items.Count; } }
		public T this[int index] { get { return items[index]; } }
		protected virtual void InitItems() {
			T item = CreateDefaultItem();
			if (item != null)
				items.Add(item);
		}
		protected abstract T CreateDefaultItem();
		/// <summary>
		/// The index of an item equal to the given one, adding it when there is none.
		/// </summary>
		public int GetItemIndex(T item) {
			int index = items.IndexOf(item);
			return index >= 0 ? index : AddItem(item);
		}
		protected int AddItem(T item) {
			items.Add(item);
			return items.Count - 1;
		}
	}
}
