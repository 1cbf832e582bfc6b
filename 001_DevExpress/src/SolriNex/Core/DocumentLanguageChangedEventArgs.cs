/*
 * Event data holding a document's old and new language strings. Internal SetValues stores them as
 * given, nulls included, and ClearValues sets both to null so that one instance can be reused.
 */
namespace DevExpress.SolriNex.Core
{
	public class DocumentLanguageChangedEventArgs : System.EventArgs
	{
		string _OldLanguage;
		string _NewLanguage;

		internal DocumentLanguageChangedEventArgs() { ClearValues(); }
		internal DocumentLanguageChangedEventArgs(string oldLanguage, string newLanguage) { SetValues(oldLanguage, newLanguage); }

		internal void ClearValues()
		{
			_OldLanguage = null;
			_NewLanguage = null;
		}

		internal void SetValues(string oldLanguage, string newLanguage)
		{
			_OldLanguage = oldLanguage;
			_NewLanguage = newLanguage;
		}

		public string OldLanguage
		{
			get { return _OldLanguage; }
		}

		public string NewLanguage
		{
			get { return _NewLanguage; }
		}
	}
}
