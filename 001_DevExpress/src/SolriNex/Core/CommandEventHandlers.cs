/*
 * Command callback signatures: two obsolete before and after handlers hidden from IntelliSense,
 * and three current ones for execute, executing and executed events. Each one takes a single
 * event-argument object and no sender.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    [EditorBrowsable(EditorBrowsableState.Never)]
    [Obsolete("Use CommandExecutedEventHandler event")]
    public delegate void AfterExecuteEventHandler(AfterCommandExecuteEventArgs ea);

    [Obsolete("Use CommandExecutingEventHandler event")]
    [EditorBrowsable(EditorBrowsableState.Never)]
    public delegate void BeforeExecuteEventHandler(BeforeCommandExecuteEventArgs ea);

    public delegate void CommandExecuteEventHandler(ExecuteEventArgs ea);
    public delegate void CommandExecutedEventHandler(CommandExecutedEventArgs ea);
    public delegate void CommandExecutingEventHandler(CommandExecutingEventArgs ea);
}
