/*
 * Carries an action, a parameter collection parsed from a string, and an Available flag that
 * starts false for handlers to set. ClearValues resets the flag and action and empties the
 * collection in place, while SetParameters replaces it with a new collection filled by
 * AssignValues.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class CheckActionAvailabilityEventArgs : EventArgs
	{
		private Action _Action;
		private ParameterCollection _Parameters;
		private bool _Available;


		/// <summary>
		/// Passes an empty parameter string, so Parameters is still a fresh collection rather than
		/// null.
		/// </summary>
		internal CheckActionAvailabilityEventArgs(Action action) : this(action, string.Empty)
		{

		}

		internal CheckActionAvailabilityEventArgs(Action action, string parameters)
		{
			_Action = action;
			SetParameters(parameters);
		}

		internal void ClearValues()
		{
			_Available = false;
			_Action = null;
			_Parameters.Clear();
		}

		internal void SetParameters(string parameters)
		{
			_Parameters = new ParameterCollection();
			_Parameters.AssignValues(parameters);
		}


		public Action Action
		{
			get { return _Action; }
			set { _Action = value; }
		}

		public bool Available
		{
			get { return _Available; }
			set { _Available = value; }
		}

		public ParameterCollection Parameters
		{
			get { return _Parameters; }
		}
	}
}
