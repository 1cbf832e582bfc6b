/*
 * Remembers which tree node had focus so focus can be put back after the tree is rebuilt. Save
 * keeps the focused node and the INodeInfo tags on the path from it up toward the root, stored
 * root first. Restore does nothing while the saved node is still attached and focused. Otherwise
 * it walks that path level by level, matching nodes by node type and HasSameInfo, and focuses the
 * deepest match.
 */
namespace DevExpress.SolriNex.UserControls {
	using System.Collections.Generic;

	using DevExpress.ZenmeRix.Controls.XtraTreeList;
	using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
	public class FocusedNodeInfo {
		private TreeListNode _FocusedNode;
		private List<INodeInfo> _Parents;
		private FocusedNodeInfo() {
			_Parents = new List<INodeInfo>();
		}
		private void SaveParents(TreeListNode node) {
			_Parents.Clear();
			if (node == null)
				return;
			// Each tag is inserted at the front, so _Parents ends up root first; the walk stops at
			// the first node whose tag is not an INodeInfo.
			while (node != null) {
				INodeInfo info = node.Tag as INodeInfo;
				if (info == null) return;
				_Parents.Insert(0, info);
				node = node.ParentNode;
			}
		}
		/// <summary>
		/// Infos of different node types never match, so the type check runs before the info's own
		/// comparison.
		/// </summary>
		private bool HasSameInfo(INodeInfo firstInfo, INodeInfo secondInfo) {
			if (firstInfo == null || secondInfo == null || firstInfo.NodeType != secondInfo.NodeType)
				return false;
			return firstInfo.HasSameInfo(secondInfo);
		}
		private TreeListNode FindNode(TreeList list, TreeListNode parentNode, INodeInfo nodeInfo) {
			if (list == null || nodeInfo == null)
				return null;
			TreeListNodes nodes = list.Nodes;
			if (parentNode != null) nodes = parentNode.Nodes;
			if (nodes == null) return null;
			foreach (TreeListNode node in nodes) {
				if (node == null) continue;
				if (HasSameInfo(node.Tag as INodeInfo, nodeInfo))
					return node;
			}
			return null;
		}
		private TreeListNode LocateNodeByParents(TreeList list) {
			TreeListNode result = null;
			int parentCount = _Parents.Count;
			// A null result searches the top-level nodes, and each found node becomes the parent
			// searched on the next level. Example: with a saved path [provider, issue] where the
			// issue is gone, the provider is returned.
			for (int i = 0; i < parentCount; i++) {
				TreeListNode tempNode = FindNode(list, result, this._Parents[i]);
				if (tempNode == null)
					break;
				result = tempNode;
			}
			return result;
		}
		public static FocusedNodeInfo Save(TreeList list) {
			FocusedNodeInfo info = new FocusedNodeInfo();
			if (list != null) {
				TreeListNode node = list.FocusedNode;
				info._FocusedNode = node;
				info.SaveParents(node);
			}
			return info;
		}
		public void Restore(TreeList list) {
			if (list == null)
				return;
			if (_FocusedNode != null && _FocusedNode.TreeList != null && _FocusedNode.Focused)
				return;
			TreeListNode newNode = LocateNodeByParents(list);
			if (newNode == null)
				return;
			list.FocusedNode = newNode;
		}
	}
}
