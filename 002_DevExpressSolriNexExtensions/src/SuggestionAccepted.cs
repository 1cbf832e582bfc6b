/*
 * Declares a handler type that receives only SuggestionAcceptedEventArgs, with no sender.
 */
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Extensions
{
    public delegate void SuggestionAcceptedEventHandler(SuggestionAcceptedEventArgs e);
}
