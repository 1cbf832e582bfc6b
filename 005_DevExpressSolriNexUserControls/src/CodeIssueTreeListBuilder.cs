/*
 * Builds the tree of code issues shown in a DevExpress TreeList, either rebuilding the whole tree
 * from a map of files to issue lists or refreshing the issues of one file. Each accepted issue
 * becomes a leaf at the end of a chain of optional grouping nodes (project, file, namespace, type,
 * member, provider) chosen by DisplayOptions. The leaf is recorded in the NodeCache under the
 * file's proxy. That cache is what lets SyncIssuesForFile find and remove a file's old leaves
 * after adding the new ones. Both public entry points wrap their work in
 * BeginUnboundLoad/EndUnboundLoad and in line reader begin/end calls, and they save and restore
 * the focused node around the change.
 */
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.ZenmeRix.Parser;
using DevExpress.ZenmeRix.TextBuffers;
using DevExpress.ZenmeRix.Utils;

namespace DevExpress.SolriNex.UserControls
{
    public class CodeIssueTreeListBuilder : TreeListBuilderBase
    {
        #region Helper methods
        private INamespaceElement GetParentNamespace(CodeIssue issue)
        {
            return null;
        }

        private ITypeElement GetParentType(CodeIssue issue)
        {
            return null;
        }

        private IMemberElement GetParentMember(CodeIssue issue)
        {
            return null;
        }

        #endregion
        #region AddNode

        /// <summary>
        /// Creates the leaf node for one issue, reading its text through the given line reader, and
        /// attaches it under parentNode. Returns null without adding anything when the list, reader
        /// or issue is null; a null file is passed on to IssueNodeInfo.Create as is.
        /// </summary>
        private TreeListNode AddIssueReference(TreeList list, TreeListNode parentNode, LineReaderBase lineReader, SourceFile file, CodeIssue issue)
        {
            if (list == null || lineReader == null || issue == null)
                return null;
            INodeInfo info = IssueNodeInfo.Create(lineReader, file, issue);
            return AddNode(list, parentNode, info);
        }

        /// <summary>
        /// Adds the grouping node for the issue's provider under parentNode through the base
        /// AddParentElement overload, which receives a delegate that builds the provider's node
        /// info. Returns null when the issue or its provider is null.
        /// </summary>
        private TreeListNode AddIssueProvider(NodeCache nodeCache, TreeList list, TreeListNode parentNode, CodeIssue issue)
        {
            if (issue == null || issue.Provider == null)
                return null;
            CodeIssueProvider provider = issue.Provider;
            return AddParentElement(nodeCache, list, parentNode, provider, delegate
            {
                return IssueProviderNodeInfo.Create(provider);
            });
        }

        #endregion

        #region AddParentElement

        /// <summary>
        /// Shorthand for adding a grouping node for a project, file, namespace, type or member
        /// element, with its node info built by ElementNodeInfo.Create.
        /// </summary>
        private TreeListNode AddParentElement(NodeCache nodeCache, TreeList list, TreeListNode parentNode, IElement element)
        {
            return AddParentElement(nodeCache, list, parentNode, element, delegate
            {
                return ElementNodeInfo.Create(element);
            });
        }

        #endregion

        /// <summary>
        /// Places one issue in the tree and returns its leaf node. Levels nest in a fixed order:
        /// project, file, namespace, type, member, provider, then the issue itself. Each enabled
        /// level becomes the parent of the next. A disabled level is skipped, so the next one
        /// attaches to the last level added, or gets a null parent when none was added. Example:
        /// with only ShowFileNodes and ShowIssueTypes set, the file node gets a null parent, the
        /// provider node goes under it and the issue goes under the provider.
        /// </summary>
        private TreeListNode AddIssueToList(NodeCache nodeCache, TreeList list, SourceFile sourceFile, LineReaderBase lineReader, CodeIssue issue, DisplayOptions options)
        {
            if (list == null || sourceFile == null || issue == null)
                return null;
            bool displayProjects = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowProjectNodes);
            bool displayNamespaces = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowNamespaceNodes);
            bool displayClasses = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowClassNodes);
            bool displayMembers = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowMemberNodes);
            bool displayFiles = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowFileNodes);
            bool displayProviders = OptionUtils.DisplayOptionIsSet(options, DisplayOptions.ShowIssueTypes);

            TreeListNode currentNode = null;
            if (sourceFile != null)
            {
                // The project level is skipped when the file's project is not a ProjectElement,
                // even if ShowProjectNodes is set.
                ProjectElement projectElement = sourceFile.Project as ProjectElement;
                if (displayProjects && projectElement != null)
                {
                    currentNode = AddParentElement(nodeCache, list, currentNode, projectElement);
                }
                if (displayFiles)
                    currentNode = AddParentElement(nodeCache, list, currentNode, sourceFile);
            }
            if (displayNamespaces)
            {
                // Namespace, type and member levels are added only when their lookup yields an
                // element; otherwise currentNode is left as it was.
                INamespaceElement namespaceElement = GetParentNamespace(issue);
                if (namespaceElement != null)
                    currentNode = AddParentElement(nodeCache, list, currentNode, namespaceElement);
            }
            if (displayClasses)
            {
                ITypeElement typeElement = GetParentType(issue);
                if (typeElement != null)
                    currentNode = AddParentElement(nodeCache, list, currentNode, typeElement);
            }
            if (displayMembers)
            {
                IMemberElement memberElement = GetParentMember(issue);
                if (memberElement != null)
                    currentNode = AddParentElement(nodeCache, list, currentNode, memberElement);
            }
            // If the issue has no provider, AddIssueProvider returns null, and the issue node
            // below is then passed a null parent instead of the levels built above.
            if (displayProviders)
                currentNode = AddIssueProvider(nodeCache, list, currentNode, issue);
            // Returns null when lineReader is null, and AddIssuesToList then caches nothing for
            // this issue.
            currentNode = AddIssueReference(list, currentNode, lineReader, sourceFile, issue);
            return currentNode; // Last node added
        }

        /// <summary>
        /// A null provider list means no provider filtering, so every non-null issue is accepted;
        /// otherwise the issue's provider must be found in the list.
        /// </summary>
        private bool AcceptCodeIssue(CodeIssue issue, IEnumerable<CodeIssueProvider> availableProviders)
        {
            if (issue == null)
                return false;
            if (availableProviders == null)
                return true;
            return this.Contains(availableProviders, issue.Provider);
        }

        /// <summary>
        /// Adds every accepted issue of one file. The file's proxy is used both to build the nodes
        /// and as the NodeCache key, which matches the key SyncIssuesForFile uses to look up old
        /// leaves. One line reader is fetched for the file and shared by all its issues, and only
        /// non-null leaf nodes are cached.
        /// </summary>
        private void AddIssuesToList(NodeCache nodeCache, TreeList list, DisplayOptions displayOptions, IEnumerable<CodeIssueProvider> availableProviders, SourceFile file, List<CodeIssue> issuesInFile)
        {
            SourceFile pointFile = SourceModelUtils.GetSourceFileProxy(file);
            LineReaderBase pointReader = GetLineReader(pointFile);
            foreach (CodeIssue issue in issuesInFile)
            {
                if (AcceptCodeIssue(issue, availableProviders))
                {
                    TreeListNode node = AddIssueToList(nodeCache, list, pointFile, pointReader, issue, displayOptions);
                    if (node != null)
                        nodeCache.AddLeafNode(pointFile, node);
                }
            }
        }

        /// <summary>
        /// Rebuilds the whole tree: clears the cache and all nodes, then adds the issues of every
        /// file that passes the scope filter, skipping files whose list is null.
        /// </summary>
        public void DisplayIssues(NodeCache nodeCache, TreeList list, Dictionary<SourceFile, List<CodeIssue>> issues, DisplayOptions displayOptions, ScopeOptions scopeOptions, IEnumerable<CodeIssueProvider> availableProviders)
        {
            if (list == null || issues == null)
                return;
            FocusedNodeInfo focusInfo = FocusedNodeInfo.Save(list);
            nodeCache.Clear();
            list.BeginUnboundLoad();
            BeginLineReaders();
            // The finally block ends the unbound load and the line readers even if adding nodes
            // throws, then expands every node and puts the focus back.
            try
            {
                list.ClearNodes();

                foreach (SourceFile file in issues.Keys)
                {
                    if (!FilterByScope(file, scopeOptions))
                        continue;
                    List<CodeIssue> issuesInFile = issues[file];
                    if (issuesInFile != null)
                        AddIssuesToList(nodeCache, list, displayOptions, availableProviders, file, issuesInFile);
                }
            }
            finally
            {
                EndLineReaders();
                list.EndUnboundLoad();
                list.ExpandAll();
                if (focusInfo != null)
                    focusInfo.Restore(list);
            }
        }

        /// <summary>
        /// Refreshes one file's issues without rebuilding the rest of the tree. The early returns
        /// inside the try still run the finally block, so the load and the readers are always
        /// ended.
        /// </summary>
        public void SyncIssuesForFile(NodeCache nodeCache, TreeList list, SourceFile file, List<CodeIssue> issues, DisplayOptions displayOptions, ScopeOptions scopeOptions, IEnumerable<CodeIssueProvider> availableProviders)
        {
            if (list == null || issues == null)
                return;
            FocusedNodeInfo focusInfo = FocusedNodeInfo.Save(list);
            list.BeginUnboundLoad();
            BeginLineReaders();
            try
            {
                if (!FilterByScope(file, scopeOptions))
                    return;
                if (issues == null)
                    return;

                SourceFile pointFile = SourceModelUtils.GetSourceFileProxy(file);
                // The old leaves are fetched before ClearLeafNodes empties that cache entry,
                // because afterwards they could no longer be found. The new leaves are added first
                // and the old ones are removed last.
                ArrayList oldNodes = nodeCache.GetLeafNodes(pointFile);
                nodeCache.ClearLeafNodes(pointFile);
                AddIssuesToList(nodeCache, list, displayOptions, availableProviders, file, issues);
                RemoveNodesFromTreeList(nodeCache, list, oldNodes);
            }
            finally
            {
                EndLineReaders();
                list.EndUnboundLoad();
                list.ExpandAll();
                if (focusInfo != null)
                    focusInfo.Restore(list);
            }
        }
    }
}
