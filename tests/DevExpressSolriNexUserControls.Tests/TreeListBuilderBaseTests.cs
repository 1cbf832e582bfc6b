/*
 * Checks that removing an issue node through RemoveNodesFromTreeList also removes each ancestor
 * group left without children, so the whole tree empties.
 */
using System.Collections;
using DevExpress.SolriNex.UserControls;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using Xunit;

public class TreeListBuilderBaseTests : TreeListBuilderBase {
	[Fact]
	public void RemovingAnIssueUnderItsGroupsDropsTheEmptyGroups() {
		TreeList list = new TreeList();
		list.Columns.AddField("Name");
		TreeListNode provider = list.AppendNode(new object[] { "Provider" }, null);
		// The issue is nested two levels deep, under a file node under the provider, so both
		// groups become empty once it goes.
		TreeListNode issue = list.AppendNode(new object[] { "Issue" }, list.AppendNode(new object[] { "File.cs" }, provider));
		RemoveNodesFromTreeList(new NodeCache(), list, new ArrayList { issue });
		Assert.Empty(list.Nodes);
	}
}
