/*
 * Two shared static string-to-int maps; neither has an initializer, so both stay null until
 * assigned.
 */
using System.Collections.Generic;

namespace DevExpress.SolriNex.Core.TestingFramework
{
    internal class ComplexityTestConfig
    {
        internal static Dictionary<string, int> _insane;
        internal static Dictionary<string, int> _notsobad;
    }
}
