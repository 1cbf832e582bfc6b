/*
 * Adds an undo-marker flag and a cookie to the description; in the cleared state there is no
 * marker and the cookie is int.MinValue.
 */
using DevExpress.SolriNex;
using DevExpress.SolriNex.Core;

namespace DevExpress.SolriNex.Core
{
	public class UndoExecutedEventArgs : UndoEventArgs
	{
		private bool _IsUndoMarker;
		private int _UndoMarkerCookie;

		internal UndoExecutedEventArgs()
			: base()
		{ }
		/// <summary>
		/// Calls the parameterless base constructor, which first runs the virtual ClearValues for
		/// this type; SetValues then overwrites every field.
		/// </summary>
		internal UndoExecutedEventArgs(string description, bool isUndoMarker, int undoMarkerCookie)
			: base()
		{
			SetValues(description, isUndoMarker, undoMarkerCookie);
		}
		protected internal override void ClearValues()
		{
			base.ClearValues();
			_IsUndoMarker = false;
			_UndoMarkerCookie = int.MinValue;
		}

		protected internal virtual void SetValues(string description, bool isUndoMarker, int undoMarkerCookie)
		{
			base.SetValues(description);
			_IsUndoMarker = isUndoMarker;
			_UndoMarkerCookie = undoMarkerCookie;
		}

		public bool IsUndoMarker { get { return _IsUndoMarker; } }
		public int UndoMarkerCookie { get { return _UndoMarkerCookie; } }
	}
}
