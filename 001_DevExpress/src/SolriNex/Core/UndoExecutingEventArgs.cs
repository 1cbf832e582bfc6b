/*
 * Extends the executed undo arguments with a Cancel flag that handlers may set. ClearValues and
 * SetValues both reset it to false, and the base constructors call these virtual methods, so
 * Cancel is reset during construction as well.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class UndoExecutingEventArgs : UndoExecutedEventArgs
	{
		private bool _Cancel = false;

		internal UndoExecutingEventArgs()
			: base()
		{ }
		internal UndoExecutingEventArgs(string description, bool isUndoMarker, int undoMarkerCookie)
			: base(description, isUndoMarker, undoMarkerCookie)
		{ }

		protected internal override void ClearValues()
		{
			base.ClearValues();
			_Cancel = false;
		}

		protected internal override void SetValues(string description, bool isUndoMarker, int undoMarkerCookie)
		{
			base.SetValues(description, isUndoMarker, undoMarkerCookie);
			_Cancel = false;
		}

		public bool Cancel { get { return _Cancel; } set { _Cancel = value; } }
	}
}
