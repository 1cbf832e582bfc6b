/*
 * Parameterless void delegate that takes no data and returns no result.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AsyncTestAction();
}
