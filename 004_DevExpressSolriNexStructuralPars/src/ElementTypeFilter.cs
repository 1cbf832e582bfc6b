using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Accepts the elements of a class or interface, or of the element types given.
	/// </summary>
	public class ElementTypeFilter : ElementFilterBase {
		private readonly Type[] _Types;
		private readonly LanguageElementType[] _ElementTypes;
		/// <summary>
		/// The elements of any of the classes or interfaces given.
		/// </summary>
		public ElementTypeFilter(params Type[] types) {
			_Types = types;
		}
		public ElementTypeFilter(params LanguageElementType[] elementTypes) {
			_ElementTypes = elementTypes;
		}
		public override bool Apply(IElement element) {
			if(element == null)
				return false;
			if(_Types != null) {
				foreach(Type type in _Types)
					if(type != null && type.IsInstanceOfType(element))
						return true;
				return false;
			}
			return _ElementTypes != null && Array.IndexOf(_ElementTypes, element.ElementType) >= 0;
		}
	}
}
