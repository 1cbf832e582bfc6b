namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Collects the elements a filter accepts: from a list, from an element's children, or from a
	/// whole subtree.
	/// </summary>
	public static class ElementCollector {
		/// <summary>
		/// The elements of the list the filter accepts, in order.
		/// </summary>
		public static IElementCollection Filter(IElementCollection elements, IElementFilter filter) {
			IElementCollection result = new IElementCollection();
			if(elements == null || filter == null)
				return result;
			for(int i = 0; i < elements.Count; i++)
				if(filter.Apply(elements[i]))
					result.Add(elements[i]);
			return result;
		}
		/// <summary>
		/// The members of the list the filter accepts, in order.
		/// </summary>
		public static IElementCollection Filter(IMemberElementCollection members, IElementFilter filter) {
			IElementCollection elements = new IElementCollection();
			foreach(IElement member in GetEnumerable(members))
				elements.Add(member);
			return Filter(elements, filter);
		}
		/// <summary>
		/// The members of the list as elements, in order.
		/// </summary>
		public static System.Collections.Generic.IEnumerable<IElement> GetEnumerable(this IMemberElementCollection members) {
			if(members == null)
				yield break;
			for(int i = 0; i < members.Count; i++)
				yield return members[i];
		}
		public static IElementCollection CollectElements(IElementCollection elements, IElementFilter filter) {
			return Filter(elements, filter);
		}
		/// <summary>
		/// The children of the parent the filter accepts.
		/// </summary>
		public static IElementCollection CollectDirectChildren(IElement parent, IElementFilter filter) {
			return Filter(parent == null ? null : parent.Children, filter);
		}
		/// <summary>
		/// The element and the elements under it that the filter accepts, depth first; the
		/// filter's SkipChildren keeps the walk out of an element's children.
		/// </summary>
		public static IElementCollection Collect(IElement element, IElementFilter filter) {
			IElementCollection result = new IElementCollection();
			if(filter != null)
				Collect(element, filter, result);
			return result;
		}
		static void Collect(IElement element, IElementFilter filter, IElementCollection result) {
			if(element == null)
				return;
			if(filter.Apply(element))
				result.Add(element);
			if(filter.SkipChildren(element))
				return;
			foreach(IElement child in element.AllChildren)
				Collect(child, filter, result);
		}
	}
}
