/*
 * Extends the tree list with blank left and top margins inside the control, and with node lookup
 * by the "Name" column value. The margins are stored in the ViewInfoWithInsideMargins that
 * CreateViewInfo creates. That view info shrinks the layout, and OnPaintBackground paints the
 * freed strips in the window color. A path joins node names from the root with backslashes, and
 * FindNodeByPath walks such a path down one level per name.
 */
using System;
using System.Windows.Forms;
using System.Drawing;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.ZenmeRix.Controls.XtraTreeList.ViewInfo;

namespace DevExpress.SolriNex.UserControls {
	[System.ComponentModel.ToolboxItem(false)] 
	public class TreeListWithInsideMargins : TreeList {
		/// <summary>
		/// Assigned only in CreateViewInfo; the margin properties and OnPaintBackground read it, so
		/// they rely on the base class having created the view info first.
		/// </summary>
		protected ViewInfoWithInsideMargins _ViewInfo;
		const char separator = '\\';
		public TreeListWithInsideMargins() : base() {
		}
		static string GetNodeName(TreeListNode node) {
			return node == null ? string.Empty : (string)node.GetValue("Name");
		}
		protected override TreeListViewInfo CreateViewInfo() {
			_ViewInfo = new ViewInfoWithInsideMargins(this);
			return _ViewInfo;
		}
		protected override void OnPaintBackground(PaintEventArgs e) {
			base.OnPaintBackground(e);
			Brush brush = SystemBrushes.Window;

			if (LeftMargin > 0)
				e.Graphics.FillRectangle(brush, 1, 1, LeftMargin, _ViewInfo.ViewRects.Window.Height - 1);
			if (TopMargin > 0)
				e.Graphics.FillRectangle(brush, 1, 1, _ViewInfo.ViewRects.Window.Width - 1, TopMargin);
		}
		#region Properties
		public int LeftMargin {
			get { return _ViewInfo.LeftMargin; }
			set { _ViewInfo.LeftMargin = value; }
		}
		public int TopMargin {
			get { return _ViewInfo.TopMargin; }
			set { _ViewInfo.TopMargin = value; }
		}
		#endregion
		/// <summary>
		/// Recurses up to the root: a root named "Src" with child "Ui" yields "Src\Ui".
		/// </summary>
		public static string GetNodePath(TreeListNode node) {
			if (node == null) return string.Empty;
			string nodeName = GetNodeName(node);
			return node.ParentNode != null ? GetNodePath(node.ParentNode) + separator + nodeName : nodeName;
		}
		/// <summary>
		/// Searches only this level, not child nodes, and returns the first exact name match; null
		/// nodes or an empty name give null.
		/// </summary>
		public static TreeListNode FindNodeByName(TreeListNodes nodes, string searchName) {
			if (nodes == null || string.IsNullOrEmpty(searchName)) return null;
			foreach (TreeListNode node in nodes) {
				string nodeName = GetNodeName(node);
				if (nodeName == searchName)
					return node;
			}
			return null;
		}
		public static TreeListNode FindNodeByPath(TreeListNodes rootNodes, string nodePath) {
			TreeListNode result = null;
			// Each name must match on its own level in turn; an empty path splits into one empty
			// name, which FindNodeByName rejects, so the result is null.
			string[] names = nodePath.Split(separator);
			foreach (string name in names) {
				result = FindNodeByName(rootNodes, name);
				if (result == null) return null;
				rootNodes = result.Nodes;
			}
			return result;
		}
		#region FindNodeByName
		public TreeListNode FindNodeByName(string name) {
			return FindNodeByName(Nodes, name);
		}
		#endregion
		#region FindNodeByPath
		public TreeListNode FindNodeByPath(string nodePath) {
			return FindNodeByPath(Nodes, nodePath);
		}
		#endregion
		#region SetFocusedNode
		/// <summary>
		/// Leaves the focus unchanged when no node matches the path.
		/// </summary>
		public void SetFocusedNode(string nodePath) {
			TreeListNode node = FindNodeByPath(nodePath);
			if (node != null) base.SetFocusedNode(node);
		}
		#endregion
	}
}
