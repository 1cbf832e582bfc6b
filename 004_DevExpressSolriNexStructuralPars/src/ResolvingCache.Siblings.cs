using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The sibling walkers of the local declaration lookups, one for each member body (or type,
	/// outside members) a lookup starts in, kept until that body changes.
	/// </summary>
	public partial class ResolvingCache {
		readonly Dictionary<IElement, SiblingHelper> _SiblingHelpers = new Dictionary<IElement, SiblingHelper>();

		static IElement GetSiblingHelperKey(IElement element) {
			return element.ParentMethodOrPropertyOrEvent ?? (IElement)element.ParentType ?? element;
		}
		public SiblingHelper GetSiblingHelper(IElement element) {
			if(element == null)
				return null;
			IElement key = GetSiblingHelperKey(element);
			SiblingHelper helper;
			lock(_SiblingHelpers) {
				if(!_SiblingHelpers.TryGetValue(key, out helper)) {
					helper = new SiblingHelper();
					_SiblingHelpers.Add(key, helper);
				}
			}
			return helper;
		}
		/// <summary>
		/// Forgets the walker of the body the key stands in (after the body is edited).
		/// </summary>
		public void ClearSiblingHelperCache(IElement key) {
			if(key == null)
				return;
			lock(_SiblingHelpers) {
				_SiblingHelpers.Remove(key);
				_SiblingHelpers.Remove(GetSiblingHelperKey(key));
			}
		}
	}
}
