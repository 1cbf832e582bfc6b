/*
 * Tree list layout that reserves left and top margins by shrinking the client area after the base
 * layout runs.
 */
using System.Drawing;

using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.ViewInfo;

namespace DevExpress.SolriNex.UserControls {
	public class ViewInfoWithInsideMargins : TreeListViewInfo {
		int _LeftMargin;
		int _TopMargin;
		public ViewInfoWithInsideMargins(TreeList aTreeList) : base(aTreeList) { }
		/// <summary>
		/// Moves the client's left and top edges in by the margins, then aligns the clip rectangle,
		/// column panel, footer and total column width with it; a 200-wide client with LeftMargin
		/// 10 becomes 190 wide.
		/// </summary>
		protected override void CalcViewRects() {
			base.CalcViewRects();
			Rectangle rec = ViewRects.Client;
			ViewRects.Client = Rectangle.FromLTRB(rec.Left + _LeftMargin, rec.Top + _TopMargin, rec.Right, rec.Bottom);
			ViewRects.ClipRectangle = ViewRects.Client;
			ViewRects.ColumnPanel.X = ViewRects.Client.X;
			ViewRects.ColumnPanel.Width = ViewRects.Client.Width;
			ViewRects.Footer.X = ViewRects.Client.X;
			ViewRects.Footer.Width = ViewRects.Client.Width;
			ViewRects.ColumnTotalWidth = ViewRects.Client.Width;
		}
		#region Properties
		/// <summary>
		/// Setting a margin only stores it; the layout changes the next time CalcViewRects runs.
		/// </summary>
		public int LeftMargin {
			get { return _LeftMargin; }
			set { _LeftMargin = value; }
		}
		public int TopMargin {
			get { return _TopMargin; }
			set { _TopMargin = value; }
		}
		#endregion
	}
}
