using System;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Accepts the elements of a class or interface, or of the element types given.
	/// </summary>
	public class ElementTypeFilter : ElementFilterBase {
		private readonly Type _Type;
		private readonly LanguageElementType[] _ElementTypes;
		public ElementTypeFilter(Type type) {
			_Type = type;
		}
		public ElementTypeFilter(params LanguageElementType[] elementTypes) {
			_ElementTypes = elementTypes;
		}
		public override bool Apply(IElement element) {
			if(element == null)
				return false;
			if(_Type != null)
				return _Type.IsInstanceOfType(element);
			return _ElementTypes != null && Array.IndexOf(_ElementTypes, element.ElementType) >= 0;
		}
	}
}
