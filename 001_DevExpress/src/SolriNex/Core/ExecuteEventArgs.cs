/*
 * Holds the data passed to an action's execute handlers. The action and its prompt option are
 * read-only, while VarIn, VarOut and Handled are writable so handlers can exchange values with the
 * caller and mark the call as dealt with. ClearValues and SetValues let one instance be reset and
 * refilled between executions.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class ExecuteEventArgs : EventArgs
    {
        // Private data members
        private ActionPromptOption _PromptOption;
        private Action _Action;
        private object _VarIn;
        private object _VarOut;
        private bool _Handled;

        // Initializing methods
        internal ExecuteEventArgs()
        {
            ClearValues();
        }
        internal ExecuteEventArgs(ActionPromptOption promptOption, Action action, object varIn, object varOut, bool handled)
        {
            SetValues(promptOption, action, varIn, varOut, handled);
        }
        // Resetting methods
        internal void ClearValues()
        {
            // The reset state is the default prompt option, no action, no values and not handled.
            _PromptOption = ActionPromptOption.Default;
            _Action = null;
            _VarIn = null;
            _VarOut = null;
            _Handled = false;
        }
        internal void SetValues(ActionPromptOption promptOption, Action action, object varIn, object varOut, bool handled)
        {
            _PromptOption = promptOption;
            _Action = action;
            _VarIn = varIn;
            _VarOut = varOut;
            _Handled = handled;
        }

        /// <summary>
        /// Each call returns a new, separate builder; the event keeps no reference to it.
        /// </summary>
        public ExpansionBuilder NewExpansionBuilder()
        {
            return new ExpansionBuilder();
        }

        // Properties
        public Action Action { get { return _Action; } }
        public ActionPromptOption PromptOption { get { return _PromptOption; } }
        public object VarIn { get { return _VarIn; } set { _VarIn = value; } }
        public object VarOut { get { return _VarOut; } set { _VarOut = value; } }
        public bool Handled { get { return _Handled; } set { _Handled = value; } }

        /// <summary>
        /// Kept as an alias that returns the same field as Action, and hidden from the editor.
        /// </summary>
        [Obsolete("Use QueryStatusEventArgs.Action"), EditorBrowsable(EditorBrowsableState.Never)]
        public Action Command { get { return _Action; } }
    }
}
