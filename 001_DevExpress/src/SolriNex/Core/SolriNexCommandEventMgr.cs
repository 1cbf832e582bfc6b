/*
 * Defines two event-argument types: one holding the path of a changed file, and one wrapping a
 * ClipboardEntry for clipboard changes.
 */
namespace DevExpress.SolriNex.Core
{
	using System;
  using DevExpress.SolriNex.StructuralParser;

	public class FileChangedEventArgs : EventArgs
	{
		private string _FilePath;
		public FileChangedEventArgs(string filePath)
		{
			_FilePath = filePath;
		}

		public string FilePath
		{
			get {return _FilePath;}
		}
	}
	public sealed class ClipboardChangedEventArgs : System.EventArgs
	{
		private ClipboardEntry _Details;
		internal ClipboardChangedEventArgs()
		{
			ClearValues();
		}
		internal ClipboardChangedEventArgs(ClipboardEntry details)
		{
			SetValues(details);
		}
		/// <summary>
		/// ClearValues and SetValues let one instance be reused; ToString puts Details in braces
		/// and shows an empty value when Details is null.
		/// </summary>
		internal void ClearValues()
		{
			this._Details = null;
		}
		internal void SetValues(ClipboardEntry details)
		{
			this._Details = details;
		}
		public override string ToString()
		{
			return "{" + string.Format("Details = {0}", this.Details) + "}";
		}

		public ClipboardEntry Details { get { return this._Details; } }
	}
}
