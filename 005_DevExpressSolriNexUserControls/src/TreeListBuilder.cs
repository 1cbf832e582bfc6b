/*
 * Static entry points that create a new CodeIssueTreeListBuilder for each call and forward to its
 * DisplayIssues or SyncIssuesForFile, so no builder state is kept between calls.
 */
using System.Collections.Generic;
using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList;

namespace DevExpress.SolriNex.UserControls{

    public class TreeListBuilder
    {
        public static void DisplayIssues(NodeCache nodeCache, TreeList list, Dictionary<SourceFile, List<CodeIssue>> issues, DisplayOptions displayOptions, ScopeOptions scopeOptions, IEnumerable<CodeIssueProvider> availableProviders)
        {
            if(list == null || issues == null)
                return;
            
            CodeIssueTreeListBuilder builder = new CodeIssueTreeListBuilder();
            builder.DisplayIssues(nodeCache, list, issues, displayOptions, scopeOptions, availableProviders);
        }

        /// <summary>
        /// No null check here; the instance method returns early when the list or the issue list is
        /// null.
        /// </summary>
        public static void SyncIssuesForFile(NodeCache nodeCache, TreeList list, SourceFile file, List<CodeIssue> issues, DisplayOptions displayOptions, ScopeOptions scopeOptions, IEnumerable<CodeIssueProvider> availableProviders)
        {
            CodeIssueTreeListBuilder builder = new CodeIssueTreeListBuilder();
            builder.SyncIssuesForFile(nodeCache, list, file, issues, displayOptions, scopeOptions, availableProviders);
        }
    }
}
