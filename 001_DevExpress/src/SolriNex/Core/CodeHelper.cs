using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using SolriNex = DevExpress.SolriNex.Core.SolriNex;

namespace DevExpress.SolriNex.Core {
	/// <summary>
	/// The code-modification helpers behind CodeModServices: the code of an element in the active language, the
	/// type an element has or refers to, its declaration, and the parameters a method gets from a call's arguments.
	/// </summary>
	public static class CodeHelper {
		const string STR_DefaultType = "object";
		const string STR_DefaultParamName = "param";

		public static string GenerateCode(LanguageElement element) {
			return GenerateCode(element, false);
		}
		/// <summary>
		/// The code of the element in the active language; with removeLineTerminator, without its last line break.
		/// </summary>
		public static string GenerateCode(LanguageElement element, bool removeLineTerminator) {
			if(element == null)
				return string.Empty;
			string code = SolriNex.Language.GenerateElement(element);
			if(removeLineTerminator && SolriNex.StrUtil.EndsWithLineTerminator(code))
				code = SolriNex.StrUtil.RemoveLastLineTerminator(code);
			return code;
		}
		public static string GetElementType(LanguageElement element) {
			return GetElementType(element, false);
		}
		/// <summary>
		/// The name of the type the element declares; with lookDeeper, that of the declaration a reference refers
		/// to when the element itself declares none. Empty when there is none.
		/// </summary>
		public static string GetElementType(LanguageElement element, bool lookDeeper) {
			if(element == null)
				return string.Empty;
			string result = ParserUtils.GetElementTypeName(element);
			if(string.IsNullOrEmpty(result) && lookDeeper) {
				LanguageElement declaration = GetDeclaration(element);
				if(declaration != null && declaration != element)
					result = ParserUtils.GetElementTypeName(declaration);
			}
			return result ?? string.Empty;
		}
		/// <summary>
		/// The types of a call's arguments, in order; for another element, its own type.
		/// </summary>
		public static string[] GetElementTypes(LanguageElement element) {
			IHasArguments call = element as IHasArguments;
			if(call == null)
				return new string[] { GetElementType(element, true) };
			List<string> result = new List<string>();
			foreach(Expression argument in call.Arguments)
				result.Add(GetElementType(argument, true));
			return result.ToArray();
		}
		public static LanguageElement GetDeclaration(LanguageElement element) {
			return element == null ? null : element.GetDeclaration() as LanguageElement;
		}
		public static bool HasDeclaration(LanguageElement element) {
			return GetDeclaration(element) != null;
		}
		/// <summary>
		/// The point stands in a use of a macro.
		/// </summary>
		public static bool IsInsideMacro(SourceFile file, SourcePoint point) {
			if(file == null || file.MacroRanges == null)
				return false;
			foreach(SourceRange use in file.MacroRanges.Keys)
				if(use.Contains(point))
					return true;
			return false;
		}
		public static void AddMethodParameters(Method method, LanguageElement hasArguments) {
			AddParameters(null, method, hasArguments, false);
		}
		public static void AddMethodParameters(SourceFile targetFile, Method method, LanguageElement hasArguments) {
			AddParameters(targetFile, method, hasArguments, false);
		}
		public static void AddMethodParameters(SourceFile targetFile, Method method, LanguageElement hasArguments, bool useTextFields) {
			AddParameters(targetFile, method, hasArguments, useTextFields);
		}
		/// <summary>
		/// One parameter for each argument of the call: the argument's type (object when it has none) and a name
		/// taken from the argument when it is a plain reference, else param1, param2, ... The parameters are made in
		/// the tree; the file and the text fields are the editor's part when the code is written.
		/// </summary>
		public static void AddParameters(SourceFile targetFile, IHasParameters targetElement, LanguageElement hasArguments, bool useTextFields) {
			MemberWithParameters target = targetElement as MemberWithParameters;
			IHasArguments call = hasArguments as IHasArguments;
			if(target == null || call == null)
				return;
			List<string> names = new List<string>();
			int index = 0;
			foreach(Expression argument in call.Arguments) {
				index++;
				string type = GetElementType(argument, true);
				if(string.IsNullOrEmpty(type))
					type = STR_DefaultType;
				string name = argument is ElementReferenceExpression && !string.IsNullOrEmpty(argument.Name) ? argument.Name : STR_DefaultParamName + index;
				while(names.Contains(name))
					name = name + index;
				names.Add(name);
				target.AddParameter(new Param(type, name));
			}
		}
	}
}
