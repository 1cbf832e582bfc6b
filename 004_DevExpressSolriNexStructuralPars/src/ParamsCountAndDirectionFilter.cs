/*
 * Combines a parameter count check and a parameter direction check into one filter. The count
 * check always runs first and must pass. The direction check runs only when both the member and
 * the first argument are in a language other than Visual Basic or C++, and when the member is not
 * a method of a type marked with both ComImport and Guid attributes.
 */
using System;
using EnvDTE;
using DevExpress.SolriNex.Diagnostics;
namespace DevExpress.SolriNex.StructuralParser {
	public class ParamsCountAndDirectionFilter :   ElementFilterBase {
		IExpressionCollection _Arguments;
		IElementFilter _ParamsCountFilter;
		IElementFilter _ParamsDirectionFilter;
		public ParamsCountAndDirectionFilter(IExpressionCollection arguments) {
			_Arguments = arguments;
			_ParamsCountFilter = new ParamsCountFilter(arguments);
			_ParamsDirectionFilter = new ParamsDirectionFilter(arguments);
		}
		/// <summary>
		/// The cheap test comes first: the attribute's written name must contain the short name,
		/// and only then is its declaration resolved and its full name compared, ignoring case.
		/// </summary>
		bool Is(IAttributeElement attr, string attrFullName, string attrShortName) {
			if ((attr == null) || (!attr.Name.Contains(attrShortName)))
				return false;
			ITypeElement attrType = ParserServices.SourceTreeResolver.FindAttributeDeclaration(attr) as ITypeElement;
			if (attrType == null)
				return false;
			return (string.Compare(attrType.FullName, attrFullName, true) == 0);
		}
		bool ContainsAttribure(ITypeElement type, string attrFullName, string attrShortName) {
			if (type == null || type.Attributes == null)
				return false;
			foreach (IAttributeElement attribute in type.Attributes)
				if (Is(attribute, attrFullName, attrShortName))
					return true;
			return false;
		}
		bool IsComMethodDeclaration(IElement element) {
			IMethodElement method = element as IMethodElement;
			if (method == null)
				return false;
			ITypeElement type = method.ParentType;
			if (type == null)
				return false;
			return ContainsAttribure(type, "System.Runtime.InteropServices.ComImportAttribute", "ComImport") && ContainsAttribure(type, "System.Runtime.InteropServices.GuidAttribute", "Guid");
		}
		bool LanguageSupportsArgumentDirections(IElement element) {
			if (element == null)
				return false;
			if (ParserServices.IsInVisualBasic(element))
				return false;
			if (ParserServices.IsInCPlusPlus(element))
				return false;
			return true;
		}
		IExpression GetFirstArgument() {
			if (_Arguments == null || _Arguments.Count == 0)
				return null;
			return _Arguments[0];
		}
		/// <summary>
		/// With no arguments, GetFirstArgument gives null, which LanguageSupportsArgumentDirections
		/// rejects, so calls without arguments skip the direction check.
		/// </summary>
		bool CanApplyDirectionFilter(IElement element) {
			if (element == null)
				return false;
			if (!LanguageSupportsArgumentDirections(element))
				return false;
			IExpression firstArgument = GetFirstArgument();
			if (!LanguageSupportsArgumentDirections(firstArgument))
				return false;
			if (IsComMethodDeclaration(element))
				return false;
			return true;
		}
		public override bool Apply(IElement element) {
			if (element == null)
				return false;
			if (!_ParamsCountFilter.Apply(element))
				return false;
			// When directions can't be checked, the element is accepted on the count check alone.
			if (!CanApplyDirectionFilter(element))
				return true;
			return _ParamsDirectionFilter.Apply(element);
		}
	}
}
