namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Gives lite elements as the full-tree nodes they were built from: the node of the element's
	/// kind whose name stands at the element's name range in its parsed file. A lite element whose
	/// file holds no such node (not parsed, or changed since) is converted into a new, detached node
	/// with the same declaration data.
	/// </summary>
	public static class LanguageElementRestorer {
		public static LanguageElement ConvertToLanguageElement(IElement element) {
			if(element == null)
				return null;
			LanguageElement languageElement = element as LanguageElement;
			if(languageElement != null)
				return languageElement;
			LanguageElement file = element.FirstFile as LanguageElement;
			LanguageElement node = FindElement(file, element.FirstNameRange, element.ElementType);
			return node ?? LanguageElementConverter.ConvertElement(element);
		}
		public static LanguageElementCollection ConvertToLanguageElements(IElementCollection elements) {
			LanguageElementCollection result = new LanguageElementCollection();
			if(elements == null)
				return result;
			foreach(IElement element in elements) {
				LanguageElement node = ConvertToLanguageElement(element);
				if(node != null)
					result.Add(node);
			}
			return result;
		}
		/// <summary>
		/// The node of the given kind under root (root included) whose name range is nameRange;
		/// null when there is none.
		/// </summary>
		public static LanguageElement FindElement(LanguageElement root, TextRange nameRange, LanguageElementType elementType) {
			if(root == null || nameRange.IsEmpty)
				return null;
			if(IsOfKind(root, elementType) && root.FirstNameRange == nameRange)
				return root;
			LanguageElement found = FindElement(root.Nodes, nameRange, elementType);
			return found ?? FindElement(root.DetailNodes, nameRange, elementType);
		}
		/// <summary>
		/// The innermost node under root (root included) whose range holds the range; with
		/// exactRange only one whose range is the range itself. Null when there is none.
		/// </summary>
		public static LanguageElement FindElement(LanguageElement root, SourceRange range, bool exactRange) {
			if(root == null || !root.Range.Contains(range))
				return null;
			foreach(NodeList nodes in new[] { root.Nodes, root.DetailNodes })
				if(nodes != null)
					foreach(object node in nodes) {
						LanguageElement found = FindElement(node as LanguageElement, range, exactRange);
						if(found != null)
							return found;
					}
			return !exactRange || root.Range == range ? root : null;
		}
		/// <summary>
		/// A lite field (Field) is a Variable or an InitializedVariable of the full tree.
		/// </summary>
		static bool IsOfKind(LanguageElement node, LanguageElementType elementType) {
			BaseVariable variable = node as BaseVariable;
			return node.ElementType == elementType || elementType == LanguageElementType.Field && variable != null && variable.IsField;
		}
		static LanguageElement FindElement(NodeList nodes, TextRange nameRange, LanguageElementType elementType) {
			if(nodes == null)
				return null;
			foreach(object node in nodes) {
				LanguageElement found = FindElement(node as LanguageElement, nameRange, elementType);
				if(found != null)
					return found;
			}
			return null;
		}
	}
}
