/*
 * Static helpers over a tree list: one follows first children down to a leaf, and the others walk
 * nodes depth-first, parent before children, yielding those a predicate accepts.
 */
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using System;
using System.Collections.Generic;
using System.Windows.Forms;

namespace DevExpress.SolriNex.UserControls
{
  public static class TreeListNodeUtils
  {
    public static TreeListNode GetLeafNode(TreeListNode node)
    {
      if (node == null)
        return null;
      TreeListNode leafNode = node;
      // Only first children are followed, so a node with no children returns itself.
      while (leafNode.FirstNode != null)
        leafNode = leafNode.FirstNode;
      return leafNode;
    }
    public static IEnumerable<TreeListNode> GetNodes(TreeList treeList, Predicate<TreeListNode> predicate)
    {
      return GetNodes(treeList.Nodes, predicate);
    }
    /// <summary>
    /// A null predicate yields every node, and a null collection yields nothing.
    /// </summary>
    public static IEnumerable<TreeListNode> GetNodes(TreeListNodes nodes, Predicate<TreeListNode> predicate)
    {
      if (nodes != null)
        foreach (TreeListNode node in nodes)
        {
          if (predicate == null || predicate(node))
            yield return node;
          // Children are still searched when their parent is rejected.
          IEnumerable<TreeListNode> results = GetNodes(node.Nodes, predicate);
          if (results != null)
            foreach (TreeListNode result in results)
              yield return result;
        }
    }
  }
}
