/*
 * Typed list of selection-inversion results that summarizes their Handled flags. Its Clone copies
 * each result, so a cloned collection can be edited without affecting the original.
 */
using System;
using System.Collections;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Extensions {
	public class SelectionInversionResultCollection : CollectionBase, ICloneable {
		public int Add(SelectionInversionResult value) { return List.Add(value); }
		public bool Contains(SelectionInversionResult value) { return List.Contains(value); }
		public int IndexOf(SelectionInversionResult value) { return List.IndexOf(value); }
		public void Insert(int index, SelectionInversionResult value) { List.Insert(index, value); }
		public void Remove(SelectionInversionResult value) { List.Remove(value); }
#region Additional Methods
		/// <summary>
		/// Returns the current line texts in order, reflecting any edits made to the results.
		/// </summary>
		public string[] GetLines() {
			string[] result = new string[Count];
			for (int i = 0; i < Count; i++)
				result[i] = this[i].Line;
			return result;
		}
#endregion
#region Properties
		/// <summary>
		/// True for an empty collection, since no entry is unhandled.
		/// </summary>
		public bool AllHandled {
			get {
				for (int i = 0; i < Count; i++)
					if (!this[i].Handled)
						return false;
				return true;
			}
		}
		/// <summary>
		/// False for an empty collection.
		/// </summary>
		public bool SomeHandled {
			get {
				for (int i = 0; i < Count; i++)
					if (this[i].Handled)
						return true;
				return false;
			}
		}
		/// <summary>
		/// Counts entries whose Handled flag is set; for three results with one handled, it returns
		/// 1.
		/// </summary>
		public int HandledCount {
			get {
				int result = 0;
				for (int i = 0; i < Count; i++)
					if (this[i].Handled)
						result++;
				return result;
			}
		}
		public SelectionInversionResult this[int index] {
			get { return (SelectionInversionResult) List[index]; }
			set { List[index] = (SelectionInversionResult) value; }
		}
#endregion
		public SelectionInversionResultCollection Clone() {
			SelectionInversionResultCollection result = new SelectionInversionResultCollection();
			for (int i = 0; i < this.Count; i++)
				result.Add(this[i].Clone());
			return result;
		}
		#region ICloneable Members
		object ICloneable.Clone() {
			return this.Clone();
		}
		#endregion
	}
}
