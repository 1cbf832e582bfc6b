/*
 * A scope with a string form and its chain of parent scopes.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core
{
    public interface ISuppressionScope
    {
        string GetScopeString();
        IEnumerable<ISuppressionScope> GetParentScopes();
    }
}
