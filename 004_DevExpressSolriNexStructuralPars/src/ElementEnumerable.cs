using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The elements of a subtree, the start element first, then its detail nodes and nodes in
	/// order (depth first when recursive), that a filter applies to or that are of one of the given
	/// types. A filter's SkipChildren keeps the walk out of an element's children.
	/// </summary>
	public class ElementEnumerable : IEnumerable {
		private LanguageElement _Start;
		private IElementFilter _Filter;
		private Type[] _Types;
		private bool _Recursive;
		public ElementEnumerable(LanguageElement start, IElementFilter filter, bool recursive) {
			_Start = start;
			_Filter = filter;
			_Recursive = recursive;
		}
		/// <summary>
		/// The elements of the element types given.
		/// </summary>
		public ElementEnumerable(LanguageElement start, LanguageElementType[] elementTypes, bool recursive)
			: this(start, new ElementTypeFilter(elementTypes), recursive) {
		}
		public ElementEnumerable(LanguageElement start, LanguageElementType firstType, LanguageElementType secondType, bool recursive)
			: this(start, new LanguageElementType[] { firstType, secondType }, recursive) {
		}
		public ElementEnumerable(LanguageElement start, LanguageElementType elementType, bool recursive)
			: this(start, new LanguageElementType[] { elementType }, recursive) {
		}
		/// <summary>
		/// The elements of the element type in the whole subtree.
		/// </summary>
		public ElementEnumerable(LanguageElement start, LanguageElementType elementType)
			: this(start, elementType, true) {
		}
		public ElementEnumerable(LanguageElement start, Type type, bool recursive)
			: this(start, new Type[] { type }, recursive) {
		}
		public ElementEnumerable(LanguageElement start, Type[] types, bool recursive) {
			_Start = start;
			_Types = types;
			_Recursive = recursive;
		}
		bool Applies(LanguageElement element) {
			if(_Filter != null)
				return _Filter.Apply(element);
			for(int i = 0; i < _Types.Length; i++)
				if(_Types[i].IsInstanceOfType(element))
					return true;
			return false;
		}
		IEnumerable<LanguageElement> Walk(LanguageElement element, bool descend) {
			if(element == null)
				yield break;
			if(Applies(element))
				yield return element;
			if(!descend || (_Filter != null && _Filter.SkipChildren(element)))
				yield break;
			for(int i = 0; i < element.DetailNodeCount; i++)
				foreach(LanguageElement child in Walk((LanguageElement)element.DetailNodes[i], _Recursive))
					yield return child;
			for(int i = 0; i < element.NodeCount; i++)
				foreach(LanguageElement child in Walk((LanguageElement)element.Nodes[i], _Recursive))
					yield return child;
		}
		public IEnumerator GetEnumerator() {
			return Walk(_Start, true).GetEnumerator();
		}
	}
}
