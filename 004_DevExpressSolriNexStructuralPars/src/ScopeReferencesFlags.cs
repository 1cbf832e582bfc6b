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
        ResolveTypes = 0x0002
    }
}
