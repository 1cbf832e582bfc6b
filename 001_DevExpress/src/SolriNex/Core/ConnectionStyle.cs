/*
 * Three connection positions with explicit values from zero through two.
 */
namespace DevExpress.SolriNex.Core
{
    public enum ConnectionStyle
    {
        Inside = 0,
        Outside = 1,
        Middle = 2
    }
}
