/*
 * Cut is pinned to zero; Copy and Unknown follow as one and two.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ClipboardOperation
    {
        Cut = 0,
        Copy,
        Unknown
    }
}
