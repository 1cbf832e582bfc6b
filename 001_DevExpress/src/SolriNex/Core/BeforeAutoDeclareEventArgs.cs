/*
 * Carries a suggested name to a before-auto-declare handler, which may replace the name or set
 * Cancel; both are plain read-write values.
 */
namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.StructuralParser;

	public class BeforeAutoDeclareEventArgs
	{
		/// <summary>
		/// Chains to the two-argument constructor with Cancel false.
		/// </summary>
		public BeforeAutoDeclareEventArgs(string suggestedName) : this(suggestedName, false) { }

		public BeforeAutoDeclareEventArgs(string suggestedName, bool cancel)
		{
			_SuggestedName = suggestedName;
			_Cancel = cancel;
		}

		private string _SuggestedName;
		public string SuggestedName
		{
			get{ return _SuggestedName;}
			set{ _SuggestedName = value;}
		}

		private bool _Cancel;
		public bool Cancel
		{
			get{ return _Cancel;}
			set{ _Cancel = value;}
		}
	}
}
