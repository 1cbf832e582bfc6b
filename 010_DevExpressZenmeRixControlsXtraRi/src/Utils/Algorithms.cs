using System;
using System.Collections.Generic;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils {
	/// <summary>
	/// A list indexed by one of the model's index types (ParagraphIndex, RangeIndex, ...).
	/// </summary>
	public class IndexedList<T, TIndex> where TIndex : struct, IConvertToInt<TIndex> {
		readonly List<T> items = new List<T>();
		public int Count { get { return items.Count; } }
		public T this[TIndex index] { get { return items[index.ToInt()]; } set { items[index.ToInt()] = value; } }
		public T First { get { return items.Count > 0 ? items[0] : default(T); } }
		public T Last { get { return items.Count > 0 ? items[items.Count - 1] : default(T); } }
		internal List<T> InnerList { get { return items; } }
		public void Add(T item) { items.Add(item); }
		public void Insert(TIndex index, T item) { items.Insert(index.ToInt(), item); }
		public void RemoveAt(TIndex index) { items.RemoveAt(index.ToInt()); }
		public void ForEach(Action<T> action) { items.ForEach(action); }
	}
	public static class Algorithms {
		/// <summary>
		/// Binary search with a predicate that compares the sought value to an item: positive when
		/// the value lies before the item, negative after it, zero on a match. Returns the index of
		/// a match, or the bitwise complement of the index the value would have.
		/// </summary>
		public static int BinarySearch<T>(IList<T> list, IComparable<T> predicate) {
			return BinarySearch(list.Count, i => list[i], predicate);
		}
		public static TIndex BinarySearch<T, TIndex>(IndexedList<T, TIndex> list, IComparable<T> predicate) where TIndex : struct, IConvertToInt<TIndex> {
			return default(TIndex).FromInt(BinarySearch(list.Count, i => list.InnerList[i], predicate));
		}
		static int BinarySearch<T>(int count, Func<int, T> item, IComparable<T> predicate) {
			int low = 0, high = count - 1;
			while (low <= high) {
				int middle = low + (high - low) / 2;
				int comparison = predicate.CompareTo(item(middle));
				if (comparison == 0)
					return middle;
				if (comparison > 0)
					high = middle - 1;
				else
					low = middle + 1;
			}
			return ~low;
		}
	}
}
