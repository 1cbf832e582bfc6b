/*
 * Debugger callbacks, each taking one argument object; entering design mode and entering run mode
 * share one argument type, as do thrown and unhandled exceptions.
 */
namespace DevExpress.SolriNex.Core
{
    public delegate void DebuggerContextChangedHandler(DebuggerContextChangedEventArgs ea);
    public delegate void DebuggerEnterBreakModeHandler(DebuggerEnterBreakModeEventArgs ea);
    public delegate void DebuggerEnterDesignModeHandler(DebuggerEnterModeEventArgs ea);
    public delegate void DebuggerEnterRunModeHandler(DebuggerEnterModeEventArgs ea);
    public delegate void DebuggerExceptionNotHandledHandler(DebuggerExceptionEventArgs ea);
    public delegate void DebuggerExceptionThrownHandler(DebuggerExceptionEventArgs ea);
}
