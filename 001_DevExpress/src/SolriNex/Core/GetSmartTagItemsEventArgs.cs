/*
 * Event data that collects smart tag items in an untyped list and hands them out as a typed array,
 * count and indexer. BreakOnFirstAvailable, false unless passed in, is only stored here, and any
 * early stop depends on the code that reads it.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
	public class GetSmartTagItemsEventArgs : EventArgs
	{
		public GetSmartTagItemsEventArgs()
			: this(false)
		{
		}
		public GetSmartTagItemsEventArgs(bool breakOnFirstAvailable)
		{
			_Items = new ArrayList();
			_BreakOnFirstAvailable = breakOnFirstAvailable;
		}
		private bool _BreakOnFirstAvailable;
		public bool BreakOnFirstAvailable
		{
			get { return _BreakOnFirstAvailable; }
			set { _BreakOnFirstAvailable = value; }
		}

		private ArrayList _Items;
		/// <summary>
		/// Returns the zero-based position of the new item; duplicates and null are kept.
		/// </summary>
		public int Add(ISmartTagItem item)
		{
			return _Items.Add(item);
		}
		public void AddRange(ISmartTagItem[] items)
		{
			_Items.AddRange(items);
		}
		public void Remove(ISmartTagItem item)
		{
			_Items.Remove(item);
		}
		public void RemoveAt(int index)
		{
			_Items.RemoveAt(index);
		}
		/// <summary>
		/// Builds a new array on every read, so changing it leaves the stored list untouched.
		/// </summary>
		public ISmartTagItem[] Items
		{
			get { return (ISmartTagItem[]) _Items.ToArray(typeof(ISmartTagItem)); }
		}
		public int Count
		{
			get { return _Items.Count; }
		}
		public ISmartTagItem this[int index]
		{
			get { return (ISmartTagItem) _Items[index]; }
		}
	}
}
