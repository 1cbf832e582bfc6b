/*
 * Shared helpers for classes that fill a TreeList with INodeInfo rows. Line readers are cached per
 * file between BeginLineReaders and EndLineReaders, and outside that window GetLineReader returns
 * null. AddParentElement reuses a node already recorded in the NodeCache for the same parent and
 * key. Removal keeps that cache in step and also removes parents left without children.
 * FilterByScope decides whether a file belongs to the current scope.
 */
namespace DevExpress.SolriNex.UserControls {
	using System;
	using System.Collections;
	using System.Collections.Generic;

	using DevExpress.SolriNex.Core;
	using DevExpress.SolriNex.StructuralParser;

	using DevExpress.ZenmeRix.Controls.XtraTreeList;
	using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
	using DevExpress.ZenmeRix.TextBuffers;
	public class TreeListBuilderBase {
		private Dictionary<string, LineReaderBase> _LineReaders;
		protected void BeginLineReaders() {
			_LineReaders = new Dictionary<string, LineReaderBase>();
		}
		protected void EndLineReaders() {
			_LineReaders = null;
		}
		protected virtual LineReaderBase GetLineReader(SourceFile file) {
			if (file == null)
				return null;
			if (_LineReaders == null)
				return null;
			LineReaderBase lineReader;
			// The cache is keyed by file.Name, not the full path, so files with the same name
			// share one reader.
			if (_LineReaders.TryGetValue(file.Name, out lineReader))
				return lineReader;
			lineReader = LineReaderFactory.CreateLineTextHelper(file);
			_LineReaders.Add(file.Name, lineReader);
			return lineReader;
		}
		protected virtual bool Contains<T>(IEnumerable<T> list, T obj) {
			foreach (T item in list)
				if (object.Equals(item, obj))
					return true;
			return false;
		}
		protected virtual TreeListNode AddNode(TreeList list, TreeListNode parentNode, INodeInfo info) {
			TreeListNode node = null;
			if (list == null || info == null)
				return node;
			// The node's first column shows QuickText, and its Tag holds the info that other code
			// reads back.
			node = list.AppendNode(new object[] { info.QuickText }, parentNode);
			node.Tag = info;
			node.Expanded = true;
			node.StateImageIndex = 0;
			return node;
		}
		protected virtual TreeListNode AddParentElement(NodeCache nodeCache, TreeList list, TreeListNode parentNode, object element, NodeInfoFunction function) {
			TreeListNode node = null;
			if (list == null || element == null || function == null)
				return node;
			// function turns the element into its info; a result that is not an INodeInfo adds
			// nothing.
			INodeInfo info = function(element) as INodeInfo;
			if (info == null)
				return node;
			object key = info.GetNodeCacheKey();
			node = nodeCache.GetNode(parentNode, key) as TreeListNode;
			if (node != null)
				return node;
			node = AddNode(list, parentNode, info);
			nodeCache.AddNode(parentNode, key, node);
			return node;
		}
		protected virtual void RemoveNodeFromTreeList(NodeCache nodeCache, TreeList list, TreeListNode node) {
			if (list == null || node == null)
				return;
			TreeListNode parentNode = node.ParentNode;
			(parentNode != null ? parentNode.Nodes : list.Nodes).Remove(node);
			// The cache entry is removed under the old parent, the same parent and key
			// AddParentElement used to store it.
			INodeInfo info = node.Tag as INodeInfo;
			if (info != null)
				nodeCache.RemoveNode(parentNode, info.GetNodeCacheKey());
			// Parents left without children are removed recursively. Example: removing a
			// provider's only issue also removes the provider node.
			if (parentNode != null && parentNode.Nodes.Count == 0)
				RemoveNodeFromTreeList(nodeCache, list, parentNode);

		}
		protected virtual void RemoveNodesFromTreeList(NodeCache nodeCache, TreeList list, ArrayList oldNodes) {
			if (oldNodes == null)
				return;
			foreach (object item in oldNodes) {
				TreeListNode node = item as TreeListNode;
				if (node != null)
					RemoveNodeFromTreeList(nodeCache, list, node);
			}
		}
		protected virtual SourceModelServices GetSourceModelService() {
			return SolriNex.Source;
		}
		protected virtual bool FilterByScope(SourceFile file, ScopeOptions scopeOptions) {
			if (file == null)
				return false;
			// None, a missing source service and any scope value not handled below let every
			// non-null file through.
			if (scopeOptions == ScopeOptions.None)
				return true;
			SourceModelServices source = GetSourceModelService();
			if (source == null)
				return true;
			if (scopeOptions == ScopeOptions.Project) {
				IProjectElement project = source.ActiveProject;
				return (project == file.Project);
			}
			if (scopeOptions == ScopeOptions.File) {
				SourceFile activeFile = source.ActiveFileNode as SourceFile;
				// File scope matches the active file by path, ignoring case; with no active source
				// file nothing matches.
				return activeFile != null && string.Compare(activeFile.FilePath, file.FilePath, true) == 0;
			}
			return true;
		}
	}
}
