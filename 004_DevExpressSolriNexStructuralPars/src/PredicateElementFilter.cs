/*
 * Filters elements through a predicate the caller supplies. A null element or a null predicate is
 * rejected without calling the predicate, so Apply returns false.
 */
using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Accepts the elements the predicate accepts.
	/// </summary>
	public class PredicateElementFilter : ElementFilterBase {
		private readonly Predicate<IElement> _Predicate;
		public PredicateElementFilter(Predicate<IElement> predicate) {
			_Predicate = predicate;
		}
		public override bool Apply(IElement element) {
			return element != null && _Predicate != null && _Predicate(element);
		}
	}
}
