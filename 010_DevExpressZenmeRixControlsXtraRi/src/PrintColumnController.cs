/*
 * Lays out print columns one after another, each with the same width and height taken from Size,
 * and keeps them in its own ColumnCollection. Size starts as empty, so it should be set before
 * columns are requested.
 */
using System.Drawing;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public class PrintColumnController : ColumnController {
		ColumnCollection columns;
		Size size;
		public PrintColumnController(PageController pageController)
			: base(pageController) {
			this.columns = new ColumnCollection();
		}
		public Size Size { get { return size; } set { size = value; } }
		public override ColumnCollection Columns { get { return columns; } }
		/// <summary>
		/// The first column starts at the origin. Each later one starts at the bottom of the
		/// previous column's last row. Example: last row bottom 300 and Size 600x800 give bounds
		/// (0, 300, 600, 800).
		/// </summary>
		protected internal override Column GetNextColumnCore(Column column) {
			Column nextColumn = new Column();
			if (column == null)
				nextColumn.Bounds = new Rectangle(0, 0, Size.Width, Size.Height);
			else
				nextColumn.Bounds = new Rectangle(0, column.Rows.Last.Bounds.Bottom, Size.Width, Size.Height);
			return nextColumn;
		}
	}
}
