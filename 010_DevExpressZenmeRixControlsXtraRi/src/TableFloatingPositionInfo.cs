/*
 * Holds a floating table's placement as ten plain values: four distances from the surrounding
 * text, two positions, and a horizontal and vertical alignment and anchor. CopyFrom copies each
 * value one by one, Clone makes a fresh instance and fills it through CopyFrom, and Equals
 * compares all ten values, so instances compare by content.
 */
using DevExpress.ZenmeRix.Controls.XtraRichTextEdit.Utils;
namespace DevExpress.ZenmeRix.Controls.XtraRichTextEdit {
	public enum HorizontalAlignMode { None }
	public enum VerticalAlignMode { None }
	public enum HorizontalAnchorTypes { Column }
	public enum VerticalAnchorTypes { Page }
	/// <summary>
	/// Where a floating table sits: its distances from the text around it, its alignment and
	/// anchors, and its position.
	/// </summary>
	public class TableFloatingPositionInfo : ICloneable<TableFloatingPositionInfo> {
		public int BottomFromText { get; set; }
		public int LeftFromText { get; set; }
		public int TopFromText { get; set; }
		public int RightFromText { get; set; }
		public int TableHorizontalPosition { get; set; }
		public int TableVerticalPosition { get; set; }
		public HorizontalAlignMode HorizontalAlign { get; set; }
		public VerticalAlignMode VerticalAlign { get; set; }
		public HorizontalAnchorTypes HorizontalAnchor { get; set; }
		public VerticalAnchorTypes VerticalAnchor { get; set; }
		/// <summary>
		/// A null info throws at its first read, before any value here has changed.
		/// </summary>
		public void CopyFrom(TableFloatingPositionInfo info) {
			BottomFromText = info.BottomFromText;
			LeftFromText = info.LeftFromText;
			TopFromText = info.TopFromText;
			RightFromText = info.RightFromText;
			TableHorizontalPosition = info.TableHorizontalPosition;
			TableVerticalPosition = info.TableVerticalPosition;
			HorizontalAlign = info.HorizontalAlign;
			VerticalAlign = info.VerticalAlign;
			HorizontalAnchor = info.HorizontalAnchor;
			VerticalAnchor = info.VerticalAnchor;
		}
		public TableFloatingPositionInfo Clone() {
			TableFloatingPositionInfo result = new TableFloatingPositionInfo();
			result.CopyFrom(this);
			return result;
		}
		public override bool Equals(object obj) {
			TableFloatingPositionInfo info = obj as TableFloatingPositionInfo;
			return info != null && BottomFromText == info.BottomFromText && LeftFromText == info.LeftFromText &&
				TopFromText == info.TopFromText && RightFromText == info.RightFromText &&
				TableHorizontalPosition == info.TableHorizontalPosition && TableVerticalPosition == info.TableVerticalPosition &&
				HorizontalAlign == info.HorizontalAlign && VerticalAlign == info.VerticalAlign &&
				HorizontalAnchor == info.HorizontalAnchor && VerticalAnchor == info.VerticalAnchor;
		}
		public override int GetHashCode() {
			// Mixes only the two positions, which Equals also compares, so equal instances get
			// equal hashes. For example, horizontal 5 and vertical 2 give 5 ^ (2 << 8) = 5 ^ 512 =
			// 517.
			return TableHorizontalPosition ^ (TableVerticalPosition << 8);
		}
	}
}
