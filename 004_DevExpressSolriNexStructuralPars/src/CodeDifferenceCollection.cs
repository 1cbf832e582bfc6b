/*
 * Typed list of CodeDifference items over CollectionBase; IndexOf, Find and Contains compare by
 * reference, so a distinct instance with equal contents is not found.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	public class CodeDifferenceCollection : CollectionBase {
		/// <summary>
		/// Returns the index at which the item was stored; CollectionBase rejects null here with
		/// ArgumentNullException.
		/// </summary>
		public int Add(CodeDifference codeDifference) {
			return List.Add(codeDifference);
		}
		/// <summary>
		/// Null or empty input is ignored; items are appended in their order and duplicates are
		/// kept.
		/// </summary>
		public void AddRange(CodeDifferenceCollection childDifferences) {
			if ((childDifferences == null) || (childDifferences.Count == 0))
				return;
			for (int i = 0; i < childDifferences.Count; i++)
				Add(childDifferences[i]);
		}
		public int IndexOf(CodeDifference codeDifference) {
			for (int i = 0; i < List.Count; i++)
				if (this[i] == codeDifference)
					return i;
			return -1;
		}
		public void Insert(int index, CodeDifference codeDifference) {
			List.Insert(index, codeDifference);
		}
		public void Remove(CodeDifference codeDifference) {
			List.Remove(codeDifference);
		}
		/// <summary>
		/// Returns the stored instance, which is the argument itself, or null; Contains rests on
		/// this.
		/// </summary>
		public CodeDifference Find(CodeDifference codeDifference) {
			foreach (CodeDifference existingCodeDifference in this)
				if (existingCodeDifference == codeDifference)
					return existingCodeDifference;
			return null;
		}
		public bool Contains(CodeDifference codeDifference) {
			return Find(codeDifference) != null;
		}
		public CodeDifference this[int index] {
			get { return (CodeDifference)List[index]; }
			set { List[index] = value; }
		}
	}
}
