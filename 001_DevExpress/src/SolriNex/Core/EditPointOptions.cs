/*
 * Combinable edit point flags; Default is zero, meaning no option is set.
 */
using System;

namespace DevExpress.SolriNex.Core
{
    [Flags]
    public enum EditPointOptions
    {
        Default = 0x0000,
        Pushable = 0x0001,
        Deletable = 0x0002,
        Anchorable = 0x0004
    }
}
