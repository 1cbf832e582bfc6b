/*
 * Bit flags for which node kinds and issue types a view shows; All (63) is the sum of the six
 * flags, 1 through 32.
 */
using System;

namespace DevExpress.SolriNex.UserControls
{
    #region DisplayOptions
    [Flags]
    public enum DisplayOptions
    {
        None = 0,
        ShowProjectNodes = 1,
        ShowNamespaceNodes = 2,
        ShowFileNodes = 4,
        ShowClassNodes = 8,
        ShowMemberNodes = 16,
        ShowIssueTypes = 32,
        // Composite options
        All = 63,
    }
    #endregion
}
