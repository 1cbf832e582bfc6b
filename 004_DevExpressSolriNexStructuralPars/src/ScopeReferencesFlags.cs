using System;

namespace DevExpress.SolriNex.StructuralParser
{
    /// <summary>
    /// None is 0, so an empty combination tests as None; the other values are single bits and can
    /// be combined.
    /// </summary>
    [Flags]
    public enum ScopeReferencesFlags
    {
        None,
        ResolveLocals = 0x0001,
        ResolveTypes = 0x0002,
        /// <summary>
        /// Asks for the scope's nested nodes too; the resolver's walk always descends into them.
        /// </summary>
        Recursive = 0x0004
    }
}
