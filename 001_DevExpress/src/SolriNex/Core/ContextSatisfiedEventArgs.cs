/*
 * Event data for deciding whether a context is satisfied: handlers read its parameters and set
 * Satisfied. Every SetValues and ClearValues call resets Satisfied to false, so a reused instance
 * starts unsatisfied. The string form loads into a collection created on first use and then
 * reused, while the collection form replaces the collection outright.
 */
namespace DevExpress.SolriNex.Core
{
	public class ContextSatisfiedEventArgs
	{
		private ParameterCollection parameters;
		private bool satisfied;

		public ContextSatisfiedEventArgs()
		{ ClearValues(); }

		public ContextSatisfiedEventArgs(string parameters)
		{
			SetValues(parameters);
		}

		public ContextSatisfiedEventArgs(ParameterCollection parameters)
		{
			SetValues(parameters);
		}

		internal void SetValues(string parameters)
		{
			if (this.parameters == null)
				this.parameters = new ParameterCollection();
			this.parameters.AssignValues(parameters);
			satisfied = false;
		}

		internal void SetValues(ParameterCollection parameters)
		{
			this.parameters = parameters;
			satisfied = false;
		}

		internal void ClearValues()
		{
			if (parameters != null)
				parameters.Clear();
			satisfied = false;
		}

		/// <summary>
		/// Logs an error and returns an empty string when the named parameter has no string value;
		/// otherwise it returns the value after Strings.Expand.
		/// </summary>
		public string GetRequiredParameter(string context, string name)
		{
			Parameter parameter = this.Parameters[name];
			string result = parameter.ValueAsStr;
			if (result == null)
			{
				Diagnostics.Context.Log.SendError("{0} context requires a {1} parameter.", context, name);
				return string.Empty;
			}

			return SolriNex.Strings.Expand(result);
		}

		public ParameterCollection Parameters
		{
			get { return parameters; }
		}

		public bool Satisfied
		{
			get { return satisfied; }
			set
			{
				if (satisfied == value) return;
				satisfied = value;
			}
		}
	}
}
