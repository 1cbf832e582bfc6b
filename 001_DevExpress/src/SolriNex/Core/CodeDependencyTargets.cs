/*
 * Flags enum whose only member, Local, is zero, the empty combination.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    [Flags]
    public enum CodeDependencyTargets
    {
        Local = 0
    }
}
