/*
 * Holds the suggestions gathered for one Intellassist request. Add tags each ownerless suggestion
 * with the extension currently raising GetSuggestions. Sort orders the list either alphabetically
 * or by text length, with a case-sensitive prefix tie-break.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Extensions {
	public class IntellassistSuggestionCollection : CollectionBase {
		public int Add(IntellassistSuggestion value) { 
			if (value == null)
				throw new ArgumentNullException("text");
			// ActiveExtension is set only while an extension's GetSuggestions handlers run, so
			// items added outside that call keep a null owner. Insert does not perform this step.
			if (value.Owner == null)
				value.SetOwner(IntellassistExtension.ActiveExtension);
			return List.Add(value);
		}
		public void AddRange(IntellassistSuggestion[] array) {
			for (int i=0;i<array.Length;i++) 
				Add(array[i]);
		}
		public void AddRange(IntellassistSuggestionCollection collection) {
			for (int i=0;i<collection.Count;i++) 
				Add(collection[i]);
		}
		public bool Contains(IntellassistSuggestion value) { return List.Contains(value); }
		public void CopyTo(IntellassistSuggestion[] array, int index) {
			List.CopyTo(array, index);
		}
		/// <summary>
		/// Exact, case-sensitive match on Text; returns the first matching index, or -1 for null or
		/// no match.
		/// </summary>
		public int IndexOf(string value) { 
			if (value == null)
				return -1;
			for (int i=0;i<Count;i++)
				if (this[i].Text == value)
					return i;
			return -1; }
		public int IndexOf(IntellassistSuggestion value) { return List.IndexOf(value); }
		public void Insert(int index, IntellassistSuggestion value) { List.Insert(index, value); }
		
		/// <summary>
		/// Looks the item up by Equals (text, hint and image index) and moves the stored instance,
		/// not the argument, to index 0. If nothing matches, the list is unchanged.
		/// </summary>
		public void MoveToTop(IntellassistSuggestion value) {
			int intIndex=IndexOf(value);
			if (intIndex==-1)
				return;
			IntellassistSuggestion text=this[intIndex];
			RemoveAt(intIndex);
			Insert(0, text);
		}
		public void Remove(IntellassistSuggestion text) { List.Remove(text); }
		
		public void Sort(IntellassistOrder order, string matchStr) {
			switch (order) {
				case IntellassistOrder.Alpha:
					// The comparer falls back to each suggestion's CompareTo, which gives a
					// case-insensitive order by text.
					InnerList.Sort(new CaseInsensitiveComparer());
					break;
				case IntellassistOrder.Length:
					InnerList.Sort(new IntellassistLengthComparer(matchStr));
					break;
			}
		}
		public IntellassistSuggestion this[int index] {
			get { return (IntellassistSuggestion) List[index]; }
		}
		private class IntellassistLengthComparer : IComparer {
			private string _MatchStr;
			private int _MatchStrLength;
			public IntellassistLengthComparer(string matchStr) {
				_MatchStr = matchStr;
				if (_MatchStr != null)
					_MatchStrLength = _MatchStr.Length;
				else
					_MatchStrLength = 0;
			}
			/// <summary>
			/// Shorter texts come first: for "ab" and "abcd", rc is 2 minus 4, so "ab" sorts first.
			/// Among equal-length texts that differ only in case, the one starting exactly with the
			/// match string wins; with match "Fo", "Foo" precedes "FOO". Otherwise, the
			/// case-insensitive comparison decides.
			/// </summary>
			int IComparer.Compare (object x, object y) {
				if (x == null) {
					if (y == null)
						return 0;
					else
						return 1;
				}
				else if (y == null)
					return -1;
					
				if (x.GetType() != typeof(IntellassistSuggestion))
					throw new ArgumentException("x must be of type " + typeof(IntellassistSuggestion).FullName);
				if (y.GetType() != typeof(IntellassistSuggestion))
					throw new ArgumentException("y must be of type " + typeof(IntellassistSuggestion).FullName);
				string xStr, yStr;
				xStr = ((IntellassistSuggestion)x).Text;
				yStr = ((IntellassistSuggestion)y).Text;
				int rc = xStr.Length - yStr.Length;
				if (rc != 0)
					return rc;
				if (xStr == yStr)
					return 0;
				if (String.Compare(xStr, yStr, true) == 0) {
					bool xMatch = xStr.Substring(0, _MatchStrLength) == _MatchStr;
					bool yMatch = yStr.Substring(0, _MatchStrLength) == _MatchStr;
					if (xMatch && !yMatch)
						rc = -1;
					else if (yMatch && !xMatch)
						rc = 1;
				}
				if (rc == 0)
					rc = (new CaseInsensitiveComparer()).Compare(xStr, yStr);
				return rc;
			}
		}
	}
}
