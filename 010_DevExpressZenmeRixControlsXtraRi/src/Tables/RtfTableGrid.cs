/*
 * A plain list of integers with no members of its own.
 */
using System.Collections.Generic;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	public class RtfTableGrid : List<int> {
		public RtfTableGrid() {
		}
	}
}
