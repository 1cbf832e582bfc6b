/*
 * Parameterless void delegate with no data in or out.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void DefaultHandler();
}
