/*
 * Parse callbacks; the macro preprocessing handler reuses the after-parse argument type.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void AfterParseEventHandler(AfterParseEventArgs ea);
    public delegate void AfterPreprocessMacroEventHandler(AfterParseEventArgs ea);
    public delegate void BeforeParseEventHandler(BeforeParseEventArgs ea);
}
