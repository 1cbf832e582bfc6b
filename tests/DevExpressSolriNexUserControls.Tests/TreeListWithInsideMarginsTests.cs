/*
 * Checks two behaviours of TreeListWithInsideMargins on a small fixed tree. Node paths join the
 * Name values of each level with backslashes and lead back to the same node. The left and top
 * margins shift where rows are hit-tested.
 */
using System.Drawing;
using DevExpress.SolriNex.UserControls;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using Xunit;

public class TreeListWithInsideMarginsTests {
	/// <summary>
	/// Builds Solution with children Docs and Core, and Core.cs under Core, on a 200 by 100
	/// control; the Core node is returned for identity checks.
	/// </summary>
	static TreeListWithInsideMargins Tree(out TreeListNode child) {
		TreeListWithInsideMargins tree = new TreeListWithInsideMargins { Size = new Size(200, 100) };
		tree.Columns.AddField("Name");
		TreeListNode root = tree.AppendNode(new object[] { "Solution" }, null);
		tree.AppendNode(new object[] { "Docs" }, root);
		child = tree.AppendNode(new object[] { "Core" }, root);
		tree.AppendNode(new object[] { "Core.cs" }, child);
		return tree;
	}

	[Fact]
	public void NodePathNamesEachLevelAndFindsTheNodeBack() {
		TreeListNode core;
		TreeListWithInsideMargins tree = Tree(out core);
		Assert.Equal("Solution\\Core", TreeListWithInsideMargins.GetNodePath(core));
		Assert.Same(core, tree.FindNodeByPath("Solution\\Core"));
		Assert.Equal("Core.cs", tree.FindNodeByPath("Solution\\Core\\Core.cs").GetValue("Name"));
		// Docs has no children, so a path through it to Core.cs matches nothing.
		Assert.Null(tree.FindNodeByPath("Solution\\Docs\\Core.cs"));
		// An empty path finds no node rather than a root.
		Assert.Null(tree.FindNodeByPath(""));
		tree.SetFocusedNode("Solution\\Core");
		Assert.Same(core, tree.FocusedNode);
	}

	[Fact]
	public void MarginsMoveTheRowsInsideTheTree() {
		TreeListNode core;
		TreeListWithInsideMargins tree = Tree(out core);
		int row = tree.RowHeight;
		Assert.Equal("Solution", tree.CalcHitNode(new Point(5, 3)).GetValue("Name"));
		tree.LeftMargin = 20;
		tree.TopMargin = row;
		// With a 20-pixel left margin, x=5 lies in the margin, so the first row is missed there
		// but hit at x=25.
		Assert.Null(tree.CalcHitNode(new Point(5, row + 3)));
		Assert.Equal("Solution", tree.CalcHitNode(new Point(25, row + 3)).GetValue("Name"));
		// The top margin takes one row height, so y=3*row+3 lands in the third row: Solution, then
		// Docs, then Core.
		Assert.Same(core, tree.CalcHitNode(new Point(25, 3 * row + 3)));
	}
}
