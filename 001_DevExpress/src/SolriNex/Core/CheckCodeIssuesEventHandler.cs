/*
 * Sender-and-arguments callback that carries the code-issue check arguments.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void CheckCodeIssuesEventHandler(object sender, CheckCodeIssuesEventArgs ea);
}
