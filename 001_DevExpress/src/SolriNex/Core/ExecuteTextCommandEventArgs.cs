/*
 * Holds the data for running a text command from a text expansion. It adds the command's string
 * parameters to the expansion helper state held by the base class.
 */
using System;
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
    public class ExecuteTextCommandEventArgs : BaseTextExpansionEventArgs
    {
        private string[] _Parameters;

        public ExecuteTextCommandEventArgs()
        {
            ClearValues();
        }
        public ExecuteTextCommandEventArgs(TextExpansionHelper helper, string[] parameters)
        {
            SetValues(helper, parameters);
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public override void ClearValues()
        {
            base.ClearValues();
            _Parameters = null;
        }
        [EditorBrowsable(EditorBrowsableState.Never)]
        public void SetValues(TextExpansionHelper helper, string[] parameters)
        {
            SetValues(helper);
            _Parameters = parameters;
        }
        public ExpansionBuilder NewExpansionBuilder()
        {
            return new ExpansionBuilder();
        }

        /// <summary>
        /// Returns the trimmed parameter at index, or an empty string when the array is null or
        /// empty, the index is out of range, or the item is null. For {" a ", null}, index 0 gives
        /// "a" and indexes 1 and 5 give "".
        /// </summary>
        public string GetParameterValue(int index)
        {
            if (_Parameters == null)
                return string.Empty;
            if (_Parameters.Length == 0)
                return string.Empty;
            if (index < 0 || index >= _Parameters.Length)
                return string.Empty;
            string item = _Parameters[index];
            if (item == null)
                return string.Empty;
            return item.Trim();
        }

        /// <summary>
        /// Returns the stored array itself, so changes to its items are seen by GetParameterValue.
        /// </summary>
        public string[] Parameters { get { return _Parameters; } }

        [Obsolete("Use ExecuteTextCommandEventArgs.Caret")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        public EditPoint Cursor { get { return Caret; } }
    }
}
