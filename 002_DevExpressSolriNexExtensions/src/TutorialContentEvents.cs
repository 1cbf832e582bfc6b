/*
 * Declares the handler type raised for GetContent, taking a sender and the content args.
 */
namespace DevExpress.SolriNex.Extensions
{
    public delegate void TutorialContentEventHandler(object aSender, TutorialContentEventArgs ea);
}
