/*
 * Reuses the executed-event arguments and only forwards the command name to the base.
 */
namespace DevExpress.SolriNex.Core
{
    public class CommandExecutingEventArgs : CommandExecutedEventArgs
    {
        public CommandExecutingEventArgs(string commandName)
        : base(commandName)
        {
        }

    }
}
