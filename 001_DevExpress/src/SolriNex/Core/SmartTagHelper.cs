/*
 * Provides a typed, editable list of SmartTagItem objects over CollectionBase and a read-only
 * collection built from one; that collection copies the items when it is constructed, so later
 * edits to the source list do not appear in it.
 */
using System;
using System.Collections;

namespace DevExpress.SolriNex.Core
{
	public class SmartTagItemCollection : System.Collections.CollectionBase
	{
		public int Add(SmartTagItem item)
		{
			return List.Add( item );
		}

		public int IndexOf(SmartTagItem item )
		{
			return List.IndexOf( item );
		}
	
		public void Insert(int index, SmartTagItem item)
		{
			List.Insert( index, item );
		}

		public void Remove(SmartTagItem item)
		{
			List.Remove(item);
		}

		public bool Contains(SmartTagItem item)
		{
			return List.Contains(item);
		}

		public SmartTagItem[] ToArray()
		{
			// Copies into a new SmartTagItem array; ToArray(Type) creates an array of that element
			// type, so the cast holds.
			return (SmartTagItem[])InnerList.ToArray(typeof(SmartTagItem));
		}

		public SmartTagItem this[int index]
		{
			get
			{
				return (SmartTagItem) List[index];
			}
			set
			{
				List[index] = value;
			}
		}
	}

	public class ReadOnlySmartTagItemCollection : System.Collections.ReadOnlyCollectionBase
	{
		public ReadOnlySmartTagItemCollection(SmartTagItemCollection items)
		{
			InnerList.AddRange( items );
		}

		public SmartTagItem this[int index]
		{
			get { return (SmartTagItem)InnerList[index]; }
		}
	}

}
