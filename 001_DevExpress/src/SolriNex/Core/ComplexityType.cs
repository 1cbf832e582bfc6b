/*
 * Internal enum with a single member, so its only value is zero.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
    internal enum ComplexityType
    {
        TimeComplexity
    }
}
