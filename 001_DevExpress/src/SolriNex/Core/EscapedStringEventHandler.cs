/*
 * Receives a value and a verbatim flag, and returns the escaped text by ref.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void EscapedStringEventHandler(string value, bool isVerbatim, ref string escapedValue);
}
