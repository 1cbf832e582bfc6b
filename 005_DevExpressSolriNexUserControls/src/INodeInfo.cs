/*
 * Describes one node shown in a tree list: its kind, icon, several display texts, the source file,
 * range, language and tokens it stands for. GetSummary and GetTotalRefCount receive the
 * TreeListNode that shows the info. GetNodeCacheKey supplies a key for caching, and HasSameInfo
 * compares this info with another.
 */
using System;
using System.Collections.Generic;
using System.Drawing;

using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.UserControls
{
    public interface INodeInfo
    {
        NodeType NodeType { get; }
        Image Icon { get; }
        Color CenterTextColor { get; }
        SourceFile File { get; }
        SourceRange Range { get; }
        bool IsNotSplit { get; }
        string Text { get; }
        string CenterText { get; }
        string QuickText { get; }
        string LeftText { get; }
        string RightText { get; }
        string Description { get; }
        string LanguageID { get; }
        TokenCollection Tokens { get; }
        string GetSummary(TreeListNode node);
        Dictionary<string, int> GetTotalRefCount(TreeListNode node);
        LanguageElement GetNearestElement();
        object GetNodeCacheKey();
        bool HasSameInfo(INodeInfo checkInfo);
    }
}
