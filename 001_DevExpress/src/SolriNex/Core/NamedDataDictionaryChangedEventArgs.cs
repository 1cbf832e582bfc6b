/*
 * Change record for a named data dictionary that collects added and removed items into two lists,
 * exposed as read-only sequences.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
	public class NamedDataDictionaryChangedEventArgs<TDataType> : System.EventArgs
	{
		List<TDataType> _AddedItems;
		List<TDataType> _RemovedItems;
		public NamedDataDictionaryChangedEventArgs()
		{
			_AddedItems = new List<TDataType>();
			_RemovedItems = new List<TDataType>();
		}
		/// <summary>
		/// Null items are skipped and duplicates are kept; for a value-type TDataType the null test
		/// always passes.
		/// </summary>
		internal void AddAdornment(TDataType item)
		{
			if (item != null)
				_AddedItems.Add(item);
		}
		internal void RemoveAdornment(TDataType item)
		{
			if (item != null)
				_RemovedItems.Add(item);
		}
		public IEnumerable<TDataType> AddedItems
		{
			get { return _AddedItems; }
		}

		public IEnumerable<TDataType> RemovedItems
		{
			get { return _RemovedItems; }
		}
	}
}
