/*
 * Six embedding layouts, with None first and therefore zero.
 */
namespace DevExpress.SolriNex.Core
{
    public enum EmbeddingStyle
    {
        None,
        TopBottom,
        LeftRight,
        Surround,
        LeftRightWithStartEnd,
        StartEnd,
    }
}
