/*
 * Computes the rectangles that mark selected text within one layout row. Its classes are the
 * leaves of the selection tree: each Update reads box or character bounds already placed by layout
 * and stores one rectangle in Bounds. Draw hands that rectangle to a SelectionPainter, so Update
 * must run before Draw or an empty rectangle is painted.
 */
using System.Drawing;
using System.Windows.Forms;
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;

namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	#region RowSelectionLayoutBase (abstract class)
	/// <summary>
	/// Base for row-level selection pieces. It holds the rectangle that the painter reads and
	/// leaves each subclass to fill it in Update.
	/// </summary>
	public abstract class RowSelectionLayoutBase : ISelectionLayoutItem {
		Rectangle bounds;
		protected RowSelectionLayoutBase() {
		}
		/// <summary>
		/// Stays empty until Update assigns it.
		/// </summary>
		protected internal Rectangle Bounds { get { return bounds; } set { bounds = value; } }
		public abstract void Update();
		public virtual void Draw(Graphics gr, SelectionPainter selectionPainter) {
			// Double dispatch: the painter decides how the rectangle looks, and this item only
			// supplies it.
			selectionPainter.Draw(gr, this);
		}
	}
	#endregion
	#region EntireRowSelectionLayout
	public class EntireRowSelectionLayout : RowSelectionLayoutBase {
		Row row;
		public EntireRowSelectionLayout(Row row)
			: base() {
			Guard.ArgumentNotNull(row, "row");
			this.row = row;
		}
		public Row Row { get { return row; } }
		/// <summary>
		/// Covers the row from the left edge of its first box to the right edge of its last box,
		/// using the row's own top and height. For example, a first box at left 10, a last box
		/// ending at 90, and a row at top 40 with height 15 give (10, 40, 80, 15).
		/// </summary>
		public override void Update() {
			Rectangle firstBounds = this.Row.Boxes.First.Bounds;
			Rectangle lastBounds = this.Row.Boxes.Last.Bounds;
			Rectangle rowBounds = this.Row.Bounds;
			this.Bounds = new Rectangle(firstBounds.Left, rowBounds.Top, lastBounds.Right - firstBounds.Left, rowBounds.Height);
		}
	}
	#endregion
	#region PartialRowSelectionLayout
	public class PartialRowSelectionLayout : RowSelectionLayoutBase {
		DocumentLayoutPosition start;
		DocumentLayoutPosition end;
		public PartialRowSelectionLayout(DocumentLayoutPosition start, DocumentLayoutPosition end) : base() {
			Guard.ArgumentNotNull(start, "start");
			Guard.ArgumentNotNull(end, "end");
			this.start = start;
			this.end = end;
		}
		public DocumentLayoutPosition Start { get { return start; } }
		public DocumentLayoutPosition End { get { return end; } }
		public override void Update() {
			Rectangle startCharacterBounds = Start.Character.Bounds;
			Rectangle endCharacterBounds = End.Character.Bounds;
			// The width stops at the end character's left edge, so the end character is excluded.
			// A start at left 10 and an end at left 50 give width 40. The height runs from the
			// start's top to the end's bottom.
			Bounds = new Rectangle(startCharacterBounds.Left, startCharacterBounds.Top,
				endCharacterBounds.Left - startCharacterBounds.Left, endCharacterBounds.Bottom - startCharacterBounds.Top);
		}
	}
	#endregion
	#region FirstPartialRowSelectionLayout
	public class FirstPartialRowSelectionLayout : PartialRowSelectionLayout {
		public FirstPartialRowSelectionLayout(DocumentLayoutPosition start, DocumentLayoutPosition end)
			: base(start, end) {
		}
		public override void Update() {
			Rectangle startCharacterBounds = Start.Character.Bounds;
			Rectangle endCharacterBounds = End.Character.Bounds;
			// Unlike the base class, the width reaches the end character's right edge, so the end
			// character is included. With a start at 10 and an end character spanning 50 to 58,
			// the width is 48.
			Bounds = new Rectangle(startCharacterBounds.Left, startCharacterBounds.Top,
				endCharacterBounds.Right - startCharacterBounds.Left, endCharacterBounds.Bottom - startCharacterBounds.Top);
		}
	}
	#endregion
}
