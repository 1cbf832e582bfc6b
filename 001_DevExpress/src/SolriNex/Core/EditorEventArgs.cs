/*
 * Wraps a single TextView for editor events. The view may be null, in which case ToString returns
 * a fixed notice instead of the view's text.
 */
using System;

namespace DevExpress.SolriNex.Core
{
	public class EditorEventArgs : EventArgs
	{
		private TextView _TextView;

		internal EditorEventArgs() 
		{
			ClearValues();
		}
		
		internal EditorEventArgs(TextView view) 
		{
			SetValues(view);
		}

		protected internal virtual void ClearValues()
		{
			_TextView = null;
		}

		protected internal virtual void SetValues(TextView view)
		{
			_TextView = view;
		}

		public override string ToString()
		{
			if (_TextView != null)
				return _TextView.ToString();
			return "TextView is not assigned.";
		}

		public TextView TextView { get { return _TextView; } }
	}
}
