/*
 * Declares an args-only suggestions handler type and an Alpha-or-Length ordering enum.
 */
namespace DevExpress.SolriNex.Extensions
{
    public delegate void GetIntellassistSuggestionsEventHandler(GetIntellassistSuggestionsEventArgs e);

    public enum IntellassistOrder
    {
        Alpha,
        Length
    }
}
