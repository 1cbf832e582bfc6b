/*
 * Parameterless void callback that carries no data about the completed work.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AsyncTestCompleteCallback();
}
