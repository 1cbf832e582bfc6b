/*
 * Adds an IsAvailable flag, which starts false, for handlers to set; the constructor passes every
 * other value straight to the base.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class ViewPaneAvailabilityEventArgs : ViewPaneShowingEventArgs
	{
		private bool _IsAvailable;
		public ViewPaneAvailabilityEventArgs(ViewPaneBase viewPane, IElement activeElement, IElement declaration, IElementCollection references)
			: base(viewPane, activeElement, declaration, references)
		{
		}
		public bool IsAvailable
		{
			get { return _IsAvailable; }
			set { _IsAvailable = value; }
		}
	}
}
