#region Using Directives
using System;
using System.Collections.Generic;

using DevExpress.Utils;
using DevExpress.Utils.About;
using DevExpress.Utils.Drawing;
using DevExpress.Utils.Text;
using DevExpress.Utils.Text.Internal;

using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Model;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils.Internal;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Export.Rtf;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.History;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Drawing.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Export;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Bookmarks.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Fields.Native;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Fields;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableCellCoreCollection
	/// <summary>
	/// Non-generic cell list. Add ignores duplicates and returns the index of the copy that is
	/// already there; Insert does not check for duplicates.
	/// </summary>
	public class TableCellCoreCollection : System.Collections.CollectionBase {
		public TableCellCore this[int index] { get { return (TableCellCore)List[index]; } }
		public void CopyTo(TableCellCore[] array, int index) {
			System.Collections.ICollection temp = this;
			temp.CopyTo(array, index);
		}
		/// <summary>
		/// When the cell is already present, nothing is added and the existing position is
		/// returned.
		/// </summary>
		public int Add(TableCellCore cell) {
			int index = this.IndexOf(cell);
			if (index < 0)
				return this.List.Add(cell);
			else
				return index;
		}
		public int IndexOf(TableCellCore cell) {
			return this.List.IndexOf(cell);
		}
		public bool Contains(TableCellCore cell) {
			return this.List.Contains(cell);
		}
		/// <summary>
		/// Removing a cell that is not present does nothing.
		/// </summary>
		public void Remove(TableCellCore cell) {
			int index = this.IndexOf(cell);
			if (index >= 0)
				this.List.RemoveAt(index);
		}
		public void Insert(int index, TableCellCore cell) {
			List.Insert(index, cell);
		}
	}
	#endregion
	public class TableLevelPropertyExceptions {
	}
}
