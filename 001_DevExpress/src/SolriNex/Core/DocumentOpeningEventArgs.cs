/*
 * Event data for a document being opened, holding its file name and a read-only flag.
 */
namespace DevExpress.SolriNex.Core
{
	public class DocumentOpeningEventArgs : System.EventArgs
	{
		string _FileName;
		bool _ReadOnly;

		internal DocumentOpeningEventArgs() { ClearValues(); }
		internal DocumentOpeningEventArgs(string fileName, bool readOnly) { SetValues(fileName, readOnly); }

		internal void ClearValues()
		{
			_FileName = null;
			_ReadOnly = false;
		}

		/// <summary>
		/// A null file name is stored as an empty string, so FileName is non-null after SetValues,
		/// though ClearValues still sets it to null.
		/// </summary>
		internal void SetValues(string fileName, bool readOnly)
		{
			if (fileName == null)
				fileName = string.Empty;
			_FileName = fileName;
			_ReadOnly = readOnly;
		}

		/// <summary>
		/// For a.cs opened read-only this gives "a.cs, read-only = True".
		/// </summary>
		public override string ToString()
		{
			return string.Format("{0}, read-only = {1}", _FileName, _ReadOnly);
		}

		public string FileName
		{
			get { return _FileName; }
		}

		public bool ReadOnly
		{
			get { return _ReadOnly; }
		}
	}
}
