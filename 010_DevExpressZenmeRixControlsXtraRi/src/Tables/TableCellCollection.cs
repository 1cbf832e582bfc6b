/*
 * Holds TableCellCore items in a CollectionBase list. Add skips duplicates by returning the
 * existing index, and Remove ignores cells it does not hold. Subclasses can hook the
 * CollectionBase insert and remove callbacks, as TableRowCellCollection does.
 */
#region Using Directives
using System;
using System.Collections.Generic;


using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables.Native;
#endregion

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Tables {
	#region TableCellCoreCollection
	public class TableCellCoreCollection : System.Collections.CollectionBase {
		public TableCellCore this[int index] { get { return (TableCellCore)List[index]; } }
		public void CopyTo(TableCellCore[] array, int index) {
			System.Collections.ICollection temp = this;
			temp.CopyTo(array, index);
		}
		/// <summary>
		/// Adding a cell that already sits at index 2 returns 2 and leaves Count unchanged.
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
