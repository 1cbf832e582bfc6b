/*
 * List of RTF cells whose First and Last return null on an empty list instead of throwing.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableCellCollection : List<RtfTableCell> {
		public RtfTableCellCollection() {
		}
		/// <summary>
		/// Fills the new list with the given cells.
		/// </summary>
		public RtfTableCellCollection(IEnumerable<RtfTableCell> collection)
			: base(collection) {
		}
		public RtfTableCell First {
			get {
				if (Count <= 0)
					return null;
				return this[0];
			}
		}
		public RtfTableCell Last {
			get {
				if (Count <= 0)
					return null;
				return this[Count - 1];
			}
		}
	}
}
