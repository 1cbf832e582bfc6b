/*
 * Declares four key values: Dot, Paren, Enter and Unknown.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public enum AcceptKey
    {
        Dot,
        Paren,
        Enter,
        Unknown
    }
}
