/*
 * Event data holding a document's old and new extension strings. Internal SetValues stores them as
 * given, nulls included, and ClearValues sets both to null so that one instance can be reused.
 */
namespace DevExpress.SolriNex.Core
{
	public class DocumentExtensionChangedEventArgs : System.EventArgs
	{
		string _OldExtension;
		string _NewExtension;

		internal DocumentExtensionChangedEventArgs() { ClearValues(); }
		internal DocumentExtensionChangedEventArgs(string oldExtension, string newExtension) { SetValues(oldExtension, newExtension); }

		internal void ClearValues()
		{
			_OldExtension = null;
			_NewExtension = null;
		}

		internal void SetValues(string oldExtension, string newExtension)
		{
			_OldExtension = oldExtension;
			_NewExtension = newExtension;
		}

		public string OldExtension
		{
			get { return _OldExtension; }
		}

		public string NewExtension
		{
			get { return _NewExtension; }
		}
	}
}
