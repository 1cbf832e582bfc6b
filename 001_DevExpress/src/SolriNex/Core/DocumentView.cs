/*
 * Code view is zero and design view is one.
 */
namespace DevExpress.SolriNex.Core
{
    public enum DocumentView
    {
        Code = 0,
        Design = 1
    }
}
