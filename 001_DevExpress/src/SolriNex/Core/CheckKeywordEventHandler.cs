/*
 * Receives a keyword string and reports a bool through a ref parameter.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void CheckKeywordEventHandler(string keyword, ref bool result);
}
