/*
 * Three selection choices: extend it, clear it, or leave it.
 */
namespace DevExpress.SolriNex.Core
{
    public enum AdjustSelection
    {
        Extend,
        Clear,
        Leave
    }
}
