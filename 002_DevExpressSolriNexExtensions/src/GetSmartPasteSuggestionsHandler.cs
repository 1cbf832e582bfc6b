/*
 * Declares the handler type that gets a sender and GetSmartPasteSuggestionsEventArgs.
 */
namespace DevExpress.SolriNex.Extensions
{
    public delegate void GetSmartPasteSuggestionsHandler(object aSender, GetSmartPasteSuggestionsEventArgs ea);
}
