/*
 * CodePreviewWindowHintCollection is a typed list of CodePreviewWindowHint objects on top of
 * CollectionBase. IndexOf and Find scan in order and compare items with ==, returning the first
 * match, or -1 and null when nothing matches. Contains is answered through Find, and the indexer
 * casts stored items back to the hint type.
 */
using System.Collections;

namespace DevExpress.SolriNex.UserControls {
	internal class CodePreviewWindowHintCollection : CollectionBase {
		#region List Members
		internal int Add(CodePreviewWindowHint codePreviewWindowHint) {
			return List.Add(codePreviewWindowHint);
		}
		internal int IndexOf(CodePreviewWindowHint codePreviewWindowHint) {
			for (int index = 0; index < List.Count; index++) {
				if (this[index] == codePreviewWindowHint)
					return index;
			}
			return -1;
		}
		internal void Insert(int index, CodePreviewWindowHint codePreviewWindowHint) {
			List.Insert(index, codePreviewWindowHint);
		}
		internal void Remove(CodePreviewWindowHint codePreviewWindowHint) {
			List.Remove(codePreviewWindowHint);
		}
		internal CodePreviewWindowHint Find(CodePreviewWindowHint codePreviewWindowHint) {
			foreach (CodePreviewWindowHint item in this) {
				if (item == codePreviewWindowHint)
					return item;
			}
			return null;
		}
		internal bool Contains(CodePreviewWindowHint codePreviewWindowHint) {
			return (Find(codePreviewWindowHint) != null);
		}

		#endregion	// List Members
		internal CodePreviewWindowHint this[int index] {
			get { return (CodePreviewWindowHint)List[index]; }
			set { List[index] = value; }
		}
	}

}
