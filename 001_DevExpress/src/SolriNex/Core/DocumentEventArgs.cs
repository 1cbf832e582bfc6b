/*
 * Base event data for a document. The parameterless constructor calls the virtual ClearValues, so
 * subclass overrides also run there. ToString falls back to a fixed message when no document is
 * set.
 */
using System.ComponentModel;

namespace DevExpress.SolriNex.Core
{
	public class DocumentEventArgs : System.EventArgs
	{
		private Document _Document;
		private bool _SavedByCompoundAction;

		internal DocumentEventArgs() { ClearValues(); }
		internal DocumentEventArgs(Document document) { SetValues(document); }

		protected internal virtual void ClearValues()
		{
			_Document = null;
		}

		protected internal void SetValues(Document document)
		{
			_Document = document;
		}

		public override string ToString()
		{
			if (_Document != null)
				return _Document.ToString();
			else
				return "Document is not assigned";
		}

		public Document Document
		{
			get { return _Document; }
		}

		/// <summary>
		/// Hidden from editor browsing and settable only from internal code; ClearValues leaves it
		/// unchanged.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		public bool SavedByCompoundAction
		{
			get { return _SavedByCompoundAction; }
			internal set { _SavedByCompoundAction = value; }
		}
	}
}
