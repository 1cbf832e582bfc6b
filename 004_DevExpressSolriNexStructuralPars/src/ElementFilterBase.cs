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
		public IElementCollection Apply(IElementCollection elements) {
			IElementCollection result = new IElementCollection();
			if(elements == null)
				return result;
			for(int i = 0; i < elements.Count; i++)
				if(Apply(elements[i]))
					result.Add(elements[i]);
			return result;
		}
	}
}
