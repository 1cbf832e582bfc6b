/*
 * Defines two redo argument types on UndoEventArgs, which holds the description: one with nothing
 * added, and a sealed one adding a writable Cancel flag.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class RedoExecutedEventArgs : UndoEventArgs
	{
		internal RedoExecutedEventArgs()
			: base()
		{ }
		internal RedoExecutedEventArgs(string description)
			: base(description)
		{ }

	}
	public sealed class RedoExecutingEventArgs : UndoEventArgs
	{
		private bool _Cancel = false;

		internal RedoExecutingEventArgs()
			: base()
		{ }
		internal RedoExecutingEventArgs(string description)
			: base(description)
		{ }

		/// <summary>
		/// ClearValues and SetValues both reset Cancel, so a refilled instance never carries over
		/// an earlier handler's cancel request.
		/// </summary>
		protected internal override void ClearValues()
		{
			base.ClearValues();
			_Cancel = false;
		}

		protected internal override void SetValues(string description)
		{
			base.SetValues(description);
			_Cancel = false;
		}

		public bool Cancel { get { return _Cancel; } set { _Cancel = value; } }
	}
}
