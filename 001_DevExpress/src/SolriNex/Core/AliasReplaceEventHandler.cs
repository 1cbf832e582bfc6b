/*
 * Callback that returns its string result through an out parameter rather than a return value.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AliasReplaceEventHandler(string name, AliasReplaceOption option, out string value);
}
