/*
 * Adds a Cancel flag for the before-expansion event; the locations, expansions and helper are
 * handled by TextExpansionEventArgs.
 */
namespace DevExpress.SolriNex.Core
{
	using DevExpress.SolriNex.StructuralParser;

	/// <summary>
	/// Callback arguments for the BeforeTextExpansion event.
	/// </summary>
	public class BeforeTextExpansionEventArgs : TextExpansionEventArgs
	{
		public BeforeTextExpansionEventArgs(SourcePoint[] locations, string[] expansions, TextExpansionHelper helper) :
			base(locations, expansions, helper) { }

		public BeforeTextExpansionEventArgs()
		{ }
	
		public override void ClearValues()
		{
			base.ClearValues();
			// Cancel is reset as well, so a cleared instance starts uncancelled.
			_Cancel = false;
		}
		
		private bool _Cancel;
		public bool Cancel
		{
			get { return _Cancel; }
			set { _Cancel = value; }
		}
	}
}
