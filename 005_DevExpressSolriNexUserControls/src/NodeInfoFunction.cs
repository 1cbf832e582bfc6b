/*
 * Declares enums shared by the user controls: node kinds, scope choices, text layers and the
 * Eseldavo options. It also declares two callbacks. EseldavoCallback maps a column number to a
 * CodeEseldavo value, and NodeInfoFunction turns an arbitrary object into an INodeInfo.
 */
using System;

using DevExpress.SolriNex.Core;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.ZenmeRix.Controls.XtraTreeList.Nodes;

namespace DevExpress.SolriNex.UserControls
{
    public enum NodeType { Project, File, Namespace, Type, Member, Reference, ReferenceType, Unknown }
    public enum LineEseldavo { Normal, Mixed, LowContrast }
    public enum ScopeOptions { Solution, Project, File, None }
    public enum CodeEseldavo { IncreaseEseldavo, DecreaseEseldavo, Normal }
    public enum TextLayer { None, Background, Foreground }
    public enum EseldavoStyle { None, UseContrast, Highlight }
    /// <summary>
    /// Gives the eseldavo to use for a given column.
    /// </summary>
    public delegate CodeEseldavo EseldavoCallback(int column);
    public delegate INodeInfo NodeInfoFunction(object obj);
}
