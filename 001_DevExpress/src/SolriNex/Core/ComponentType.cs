/*
 * Explicit values; Unknown is zero, so default instances read as Unknown.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ComponentType
    {
        Unknown = 0,
        ByReference = 1,
        ByValue = 2
    }
}
