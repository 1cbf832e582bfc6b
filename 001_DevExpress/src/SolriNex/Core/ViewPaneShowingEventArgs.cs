/*
 * Adds an active element, a declaration element and a collection of references to the view pane,
 * all fixed at construction; ViewPaneAvailabilityEventArgs builds on this with an availability
 * flag.
 */
using DevExpress.SolriNex.StructuralParser;

namespace DevExpress.SolriNex.Core
{
	public class ViewPaneShowingEventArgs : ViewPaneEventArgs
	{
		private IElement _ActiveElement;
		private IElement _Declaration;
		private IElementCollection _References;

		public ViewPaneShowingEventArgs(ViewPaneBase viewPane, IElement activeElement, IElement declaration, IElementCollection references)
			: base(viewPane)
		{
			_ActiveElement = activeElement;
			_Declaration = declaration;
			_References = references;
		}
		public IElement ActiveElement { get { return _ActiveElement; } }
		public IElement Declaration { get { return _Declaration; } }
		public IElementCollection References { get { return _References; } }
	}
}
