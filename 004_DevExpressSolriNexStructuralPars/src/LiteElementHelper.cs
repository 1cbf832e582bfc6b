/*
 * Static helpers that keep a child list and the children's parent links in step, plus bit tests
 * and updates on byte and ushort flag fields. Add and insert set the parent before the element
 * enters the list, remove clears it after, and replace moves the old element's parent onto the new
 * one. Each list helper returns quietly on null arguments, and remove and replace also return when
 * the element is not found.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Collections;

	/// <summary>
	/// Summary description for LiteElementHelper.
	/// </summary>
	[Serializable]
	sealed class LiteElementHelper {
		private LiteElementHelper() { /* this is a helper class */ }

		public static void AddElement( LiteElement parent, IList list, LiteElement element ) {
			if( parent == null || list == null || element == null )
				return;
			element.SetParent( parent );
			list.Add( element );
		}
		
		public static void AddElements( LiteElement parent, IList list, LiteElementCollection elements ) {
			if( parent == null || list == null || elements == null )
				return;
			int count = elements.Count;
			for( int i = 0; i < count; i++ )
				AddElement( parent, list, elements[ i ] );
		}
		
		/// <summary>
		/// Entries that are not a LiteElement become null through the cast and are then skipped by
		/// AddElement.
		/// </summary>
		public static void AddElements(LiteElement parent, IList list, NodeList elements) {
			if(parent == null || list == null || elements == null)
				return;
			int count = elements.Count;
			for(int i = 0; i < count; i++)
				AddElement(parent, list, elements[i] as LiteElement);
		}
		
		public static void RemoveElement(LiteElementCollection list, LiteElement element) {
			if(list == null || element == null)
				return;
			int index = list.IndexOf(element);
			if(index < 0)
				return;
			list.RemoveAt(index);
			element.SetParent(null);
		}
		
		public static void RemoveElement(NodeList list, LiteElement element) {
			if(list == null || element == null)
				return;
			int index = list.IndexOf(element);
			if(index < 0)
				return;
			list.RemoveAt(index);
			element.SetParent(null);
		}

		public static void InsertElement(LiteElement parent, IList list, int index, LiteElement element) {
			if(parent == null || list == null || element == null)
				return;
			element.SetParent( parent );
			list.Insert(index, element);
		}
		
		public static bool Contains(LiteElementCollection list, LiteElement element) {
			if(list == null || element == null)
				return false;
			return list.IndexOf(element) >= 0;
		}

		public static bool Contains(NodeList list, LiteElement element) {
			if(list == null || element == null)
				return false;
			return list.IndexOf(element) >= 0;
		}
		
		/// <summary>
		/// The new element takes oldElement.Parent before the old element's parent is cleared, so
		/// this order must stay. A null newElement turns the call into a plain removal at that
		/// index.
		/// </summary>
		public static void Replace(LiteElementCollection list, LiteElement oldElement, LiteElement newElement) {
			if(list == null || oldElement == null)
				return;
			int index = list.IndexOf(oldElement);
			if(index < 0)
				return;
			list.RemoveAt(index);
			if(newElement != null) {
				list.Insert(index, newElement);
				newElement.SetParent(oldElement.Parent);
			}
			oldElement.SetParent(null);
		}
		
		public static void Replace(NodeList list, LiteElement oldElement, LiteElement newElement) {
			if(list == null || oldElement == null)
				return;
			int index = list.IndexOf(oldElement);
			if(index < 0)
				return;
			list.RemoveAt(index);
			if(newElement != null) {
				list.Insert(index, newElement);
				newElement.SetParent(oldElement.Parent);
			}
			oldElement.SetParent(null);
		}

		/// <summary>
		/// Example: flag 5 (binary 101) with bit 2 gives 5 &amp; 4 = 4, so true; bit 1 gives 5
		/// &amp; 2 = 0, so false.
		/// </summary>
		public static bool BitIsSet(ushort flag, byte bit) {
			return (flag & (1 << bit)) > 0;
		}
		/// <summary>
		/// Setting bit 1 of 5 gives 5 | 2 = 7, and clearing bit 0 of 5 gives 5 &amp; ~1 = 4. For a
		/// bit from 16 to 31 the mask lies outside the ushort, so the cast drops any change.
		/// </summary>
		public static void ChangeBit(ref ushort flag, byte bit, bool value) {
			if(value)
				flag = (ushort)(flag | (1 << bit));
			else
				flag = (ushort)(flag & ~(1 << bit));
		}

		public static bool BitIsSet(byte flag, byte bit) {
			return (flag & (1 << bit)) > 0;
		}
		public static void ChangeBit(ref byte flag, byte bit, bool value) {
			if(value)
				flag = (byte)(flag | (1 << bit));
			else
				flag = (byte)(flag & ~(1 << bit));
		}
	}
}
