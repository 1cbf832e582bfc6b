/*
 * Carries a new option page path; it starts as an empty string, and the constructor keeps it empty
 * when given null.
 */
namespace DevExpress.SolriNex.Core
{
	public class SetNewOptionPageEventArgs
	{
		private string _NewOptionPagePath = string.Empty;
		public SetNewOptionPageEventArgs()
		{
		}
		public SetNewOptionPageEventArgs(string newOptionPagePath)
		{
			if (newOptionPagePath != null)
				_NewOptionPagePath = newOptionPagePath;
		}
		public string NewOptionPagePath
		{
			get { return _NewOptionPagePath; }
			set { _NewOptionPagePath = value; }
		}
	}
}
