/*
 * Wraps one text view for view events. ClearValues is virtual, so subclasses can reset extra
 * state, and ToString forwards to the view or returns a fixed notice when none is assigned.
 */
using System;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class TextViewEventArgs : EventArgs
	{
		private TextView _TextView;

		public TextViewEventArgs()
			: base()
		{
			ClearValues();
		}
		public TextViewEventArgs(TextView textView) : base()
		{
			SetValues(textView);
		}
		protected internal virtual void ClearValues()
		{
			_TextView = null;
		}
		protected internal void SetValues(TextView textView)
		{
			_TextView = textView;
		}
		public override string ToString()
		{
			if (_TextView != null)
				return _TextView.ToString();
			else
				return "TextView is not assigned";
		}
		public TextView TextView
		{
			get { return _TextView; }
		}
	}
}
