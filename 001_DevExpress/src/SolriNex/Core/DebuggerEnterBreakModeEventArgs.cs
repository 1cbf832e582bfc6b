/*
 * Break-mode debugger event data that adds a writable execution action to the reason kept by the
 * base class.
 */
using EnvDTE;

namespace DevExpress.SolriNex.Core
{
    public class DebuggerEnterBreakModeEventArgs : DebuggerEnterModeEventArgs
    {
        private dbgExecutionAction _ExecutionAction;

        public DebuggerEnterBreakModeEventArgs() { ClearValues(); }
        public DebuggerEnterBreakModeEventArgs(dbgEventReason reason, dbgExecutionAction executionAction)
        {
            SetValues(reason, executionAction);
        }

        /// <summary>
        /// The base parameterless constructor calls this virtual method, so the override also runs
        /// there and resets the action along with the reason.
        /// </summary>
        protected internal override void ClearValues()
        {
            base.ClearValues();
            _ExecutionAction = default(dbgExecutionAction);
        }

        /// <summary>
        /// Sets the reason through the base SetValues first, then stores the action.
        /// </summary>
        internal void SetValues(dbgEventReason reason, dbgExecutionAction executionAction)
        {
            SetValues(reason);
            _ExecutionAction = executionAction;
        }

        public dbgExecutionAction ExecutionAction
        {
            get { return _ExecutionAction; }
            set { _ExecutionAction = value; }
        }
    }
}
