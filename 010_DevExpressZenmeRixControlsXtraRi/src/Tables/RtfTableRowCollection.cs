/*
 * List of RTF rows whose First and Last return null when the list is empty.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableRowCollection : List<RtfTableRow> {
		public RtfTableRowCollection() {
		}
		public RtfTableRow First {
			get {
				if (Count <= 0)
					return null;
				return this[0];
			}
		}
		public RtfTableRow Last {
			get {
				if (Count <= 0)
					return null;
				return this[Count - 1];
			}
		}
	}
}
