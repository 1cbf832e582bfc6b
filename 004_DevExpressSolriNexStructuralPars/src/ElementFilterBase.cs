namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Base of the element filters; a filter searches the children of every element unless it says
	/// otherwise.
	/// </summary>
	public abstract class ElementFilterBase : IElementFilter, IElementCollectionFilter {
		public abstract bool Apply(IElement element);
		public virtual bool SkipChildren(IElement element) {
			return false;
		}
		/// <summary>
		/// The elements of the collection the filter accepts, in order.
		/// </summary>
		public virtual IElementCollection Apply(IElementCollection elements) {
			return ElementCollector.Filter(elements, this);
		}
	}
}
