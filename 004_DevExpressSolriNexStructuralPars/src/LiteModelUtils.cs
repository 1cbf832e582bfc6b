using System;
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Helpers the lite elements and the resolver share: walking node lists, comparing names and
	/// signatures, telling kinds of elements apart, and the names of CSS selectors and of the
	/// HTML attributes that refer to them.
	/// </summary>
	public static partial class LiteModelUtils {
		const char CHAR_GenericNameSeparator = '`';
		const char CHAR_NamespaceSeparator = '.';
		const string STR_IdAttribute = "id";
		const string STR_ClassAttribute = "class";
		const string STR_CssClassAttribute = "CssClass";

		/// <summary>
		/// Lets the visitor visit each element of the list, in order; other entries are skipped.
		/// </summary>
		public static void VisitNodeList(IEnumerable list, IElementVisitor visitor) {
			if(list == null || visitor == null)
				return;
			foreach(object item in list) {
				IElement element = item as IElement;
				if(element != null)
					visitor.Visit(element);
			}
		}
		public static bool NamesMatch(string first, string second, bool caseSensitive) {
			if(first == null || second == null)
				return first == second;
			return string.Compare(first, second, !caseSensitive) == 0;
		}
		/// <summary>
		/// The element's name as a signature tells it: with its type parameter or argument count
		/// (List`1), and with the interface of an explicit implementation (IList::Clear).
		/// </summary>
		public static string GetSignaturePart(IElement element) {
			return GetSignaturePart(element, true, true);
		}
		public static string GetSignaturePart(IElement element, bool useTypeArity) {
			return GetSignaturePart(element, useTypeArity, true);
		}
		/// <summary>
		/// Without useTypeArity the count is left out (an extension method is found by its bare
		/// name); without useQualifier an explicit implementation gives its member name alone.
		/// </summary>
		public static string GetSignaturePart(IElement element, bool useTypeArity, bool useQualifier) {
			if(element == null || element.Name == null)
				return string.Empty;
			string name = element.Name;
			IMemberElement member = element as IMemberElement;
			IReferenceExpression qualifier = member == null || !useQualifier ? null : member.NameQualifier as IReferenceExpression;
			if(qualifier != null)
				name = qualifier.FullSignature + "::" + name;
			if(!useTypeArity)
				return name;
			int arity = 0;
			if(element is IGenericElement && ((IGenericElement)element).TypeParameters != null)
				arity = ((IGenericElement)element).TypeParameters.Count;
			else if(element is IGenericExpression && ((IGenericExpression)element).TypeArguments != null)
				arity = ((IGenericExpression)element).TypeArguments.Count;
			return arity == 0 ? name : name + CHAR_GenericNameSeparator + arity;
		}
		/// <summary>
		/// Compares the element's name, or with useTypeArguments its signature part (List`1), with
		/// the name.
		/// </summary>
		public static bool NamesMatch(IElement element, string name, bool caseSensitive, bool useTypeArguments) {
			if(element == null)
				return false;
			return NamesMatch(useTypeArguments ? GetSignaturePart(element) : element.Name, name, caseSensitive);
		}
		/// <summary>
		/// The name carries its type parameter count (List`1).
		/// </summary>
		public static bool HasGenericNameSeparator(string name) {
			return name != null && name.IndexOf(CHAR_GenericNameSeparator) >= 0;
		}
		/// <summary>
		/// The signature gives type arguments (List&lt;int&gt;).
		/// </summary>
		public static bool SignatureContainsTypeArguments(string signature) {
			return signature != null && signature.IndexOf('<') >= 0;
		}
		/// <summary>
		/// Joins count parts from start into a dotted name: Join({"A", "B", "C"}, 0, 2) is "A.B".
		/// </summary>
		public static string Join(string[] parts, int start, int count) {
			return string.Join(CHAR_NamespaceSeparator.ToString(), parts, start, count);
		}
		public static bool IsTypeDeclaration(IElement element) {
			return element != null && element.IsTypeDeclaration;
		}
		public static bool IsNamespace(IElement element) {
			return element is INamespaceElement;
		}
		public static bool IsEnumElement(IElement element) {
			return element is IEnumElement;
		}
		public static bool IsStaticMember(IElement element) {
			IMemberElement member = element as IMemberElement;
			return member != null && member.IsStatic;
		}
		/// <summary>
		/// Case matters in names of the element's project's language; it does when the element
		/// has no project.
		/// </summary>
		public static bool IsCaseSensitive(IElement element) {
			IProjectElement project = element == null ? null : element.Project;
			return project == null || project.IsCaseSensitiveLanguage;
		}
		/// <summary>
		/// A method with the signature of an event handler: two parameters, the second one's type
		/// an ...EventArgs.
		/// </summary>
		public static bool IsEventHandler(IMethodElement method) {
			if(method == null || method.Parameters == null || method.Parameters.Count != 2)
				return false;
			ITypeReferenceExpression argsType = method.Parameters[1].Type;
			return argsType != null && argsType.Name != null && argsType.Name.EndsWith("EventArgs", StringComparison.Ordinal);
		}
		/// <summary>
		/// An id attribute of an HTML element (the value names a #id selector).
		/// </summary>
		public static bool IsIdHtmlAttribute(IElement element) {
			return IsHtmlAttribute(element, STR_IdAttribute);
		}
		/// <summary>
		/// A class attribute of an HTML element, or CssClass of an ASP.NET control (the value names
		/// .class selectors).
		/// </summary>
		public static bool IsCssClassHtmlAttribute(IElement element) {
			return IsHtmlAttribute(element, STR_ClassAttribute) || IsHtmlAttribute(element, STR_CssClassAttribute);
		}
		static bool IsHtmlAttribute(IElement element, string name) {
			return element is IHtmlAttribute && string.Equals(element.Name, name, StringComparison.OrdinalIgnoreCase);
		}
		/// <summary>
		/// The class names a class attribute gives, in order ("a b" gives "a" and "b").
		/// </summary>
		public static string[] GetCssClassNamesFromAttributeValue(string value) {
			if(string.IsNullOrEmpty(value))
				return new string[0];
			return value.Split(new char[] { ' ', '\t', '\r', '\n' }, StringSplitOptions.RemoveEmptyEntries);
		}
		/// <summary>
		/// The class names of a class attribute; none for any other element.
		/// </summary>
		public static string[] GetCssClassNamesFromAttribute(IElement element) {
			if(!IsCssClassHtmlAttribute(element))
				return new string[0];
			return GetCssClassNamesFromAttributeValue(((IHtmlAttribute)element).Value);
		}
		/// <summary>
		/// The id a #id selector names; null for another kind of selector.
		/// </summary>
		public static string GetCssHashSelectorName(ICssSelector selector) {
			return GetSelectorName(selector, CssSelectorType.Hash, '#');
		}
		/// <summary>
		/// The class a .class selector names; null for another kind of selector.
		/// </summary>
		public static string GetCssClassSelectorName(ICssSelector selector) {
			return GetSelectorName(selector, CssSelectorType.Class, '.');
		}
		/// <summary>
		/// The element name a type selector (p, div) names; null for another kind of selector.
		/// </summary>
		public static string GetCssNameSelectorName(ICssSelector selector) {
			if(selector == null || selector.SelectorType != CssSelectorType.Element)
				return null;
			return selector.Name;
		}
		static string GetSelectorName(ICssSelector selector, CssSelectorType type, char prefix) {
			if(selector == null || selector.SelectorType != type || selector.Name == null)
				return null;
			return selector.Name.TrimStart(prefix);
		}
	}
}
