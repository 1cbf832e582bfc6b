/*
 * Holds four optional table-cell margins and gives them value equality; a null side means no
 * margin is set for it. Setters reject negative values, the HasTopMargin-style flags test for
 * null, and Clone rebuilds an instance through the setters.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit{
	#region TableCellMargins
	public class TableCellMargins : DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils.ICloneable<TableCellMargins> {
		TableWidthUnit top;
		TableWidthUnit bottom;
		TableWidthUnit left;
		TableWidthUnit right;
		public TableCellMargins() {
		}
		#region Properties
		public TableWidthUnit Top {
			get { return top; }
			set {
				// Null is allowed and clears the side; only a non-null unit with a negative Value
				// throws.
				if (value != null && value.Value < 0)
					Exceptions.ThrowArgumentException("top", value);
				top = value;
			}
		}
		public TableWidthUnit Bottom {
			get { return bottom; }
			set {
				if (value != null && value.Value < 0)
					Exceptions.ThrowArgumentException("bottom", value);
				bottom = value;
			}
		}
		public TableWidthUnit Left {
			get { return left; }
			set {
				if (value != null && value.Value < 0)
					Exceptions.ThrowArgumentException("left", value);
				left = value;
			}
		}
		public TableWidthUnit Right {
			get { return right; }
			set {
				if (value != null && value.Value < 0)
					Exceptions.ThrowArgumentException("right", value);
				right = value;
			}
		}
		public bool HasTopMargin { get { return top != null; } }
		public bool HasBottomMargin { get { return bottom != null; } }
		public bool HasLeftMargin { get { return left != null; } }
		public bool HasRightMargin { get { return right != null; } }
		#endregion
		#region Equals
		public override bool Equals(object obj) {
			TableCellMargins margins = obj as TableCellMargins;
			if (margins == null)
				return false;
			// Each side is compared with ==, so two margins whose same sides are unset (null)
			// match on those sides.
			return Top == margins.Top && Bottom == margins.Bottom && Left == margins.Left && Right == margins.Right;
		}
		public static bool operator ==(TableCellMargins first, TableCellMargins second) {
			// The same reference, including both null, is equal; exactly one null is not;
			// otherwise Equals decides.
			if(object.ReferenceEquals(first, second))
				return true;
			if (object.ReferenceEquals(first, null) || object.ReferenceEquals(second, null))
				return false;
			return first.Equals(second);
		}
		public static bool operator !=(TableCellMargins first, TableCellMargins second) {
			return !(first == second);
		}
		#endregion
		public override int GetHashCode() {
			// An unset side counts as 0 and the four values are XORed; e.g. Top 5, Left 3 and the
			// others unset gives 5 ^ 3 = 6.
			int horizontalCode1 = HasTopMargin ? Top.Value : 0;
			int horizontalCode2 = HasLeftMargin ? Left.Value : 0;
			int verticalCode1 = HasBottomMargin ? Bottom.Value : 0;
			int verticalCode2 = HasRightMargin ? Right.Value : 0;
			return horizontalCode1 ^ horizontalCode2 ^ verticalCode1 ^ verticalCode2;
		}
		public TableCellMargins Clone() {
			// Assigning through the setters runs the non-negative checks again on the new
			// instance.
			return new TableCellMargins() { Top = Top, Left = Left, Right = Right, Bottom = Bottom };
		}
	}
	#endregion
}
