/*
 * Rename event data: the document from the base class plus its old and new names.
 */
namespace DevExpress.SolriNex.Core
{
	public class DocumentRenamedEventArgs : DocumentEventArgs
	{
		private string _OldName;
		private string _NewName;

		/// <summary>
		/// The base constructor calls the overridden ClearValues, so both names start out null
		/// here.
		/// </summary>
		internal DocumentRenamedEventArgs() { }
		internal DocumentRenamedEventArgs(Document document, string oldName, string newName) { SetValues(document, oldName, newName); }

		protected internal override void ClearValues()
		{
			base.ClearValues();
			_OldName = null;
			_NewName = null;
		}

		/// <summary>
		/// Null names become empty strings; for a.cs renamed to b.cs, ToString gives "Document
		/// renamed from a.cs to b.cs".
		/// </summary>
		protected internal void SetValues(Document document, string oldName, string newName)
		{
			SetValues(document);
			if (oldName == null)
				oldName = string.Empty;
			if (newName == null)
				newName = string.Empty;
			_OldName = oldName;
			_NewName = newName;
		}

		public override string ToString()
		{
			return string.Format("Document renamed from {0} to {1}", _OldName, _NewName);
		}

		public string OldName
		{
			get { return _OldName; }
		}

		public string NewName
		{
			get { return _NewName; }
		}
	}
}
