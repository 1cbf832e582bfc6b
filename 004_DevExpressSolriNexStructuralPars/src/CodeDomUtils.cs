/*
 * Builds System.CodeDom parameter and type references from parser data and renders CodeDom
 * expressions as source text. When ParserServices has a language service, type names pass through
 * it. Without one, names are used as given and none counts as built in. CreateTypeReference walks
 * a TypeReferenceExpression recursively. The tagged paths shorten built-in names to their simple
 * form and then wrap them with StringUtils.AddTypeTagsToText.
 */
using System;
using CodeDom = System.CodeDom;
namespace DevExpress.SolriNex.StructuralParser {
	public class CodeDomUtils {
		/// <summary>
		/// The private constructor leaves only the static members usable.
		/// </summary>
		CodeDomUtils() { }
		/// <summary>
		/// A null or empty name becomes string.Empty; without a language service the name is
		/// returned unchanged.
		/// </summary>
		static string GetFullTypeName(string type) {
			if(type == null || type.Length == 0)
				return string.Empty;
			if(ParserServices.HasLanguageService) {
				ILanguageService languageService = ParserServices.LanguageService;
				return languageService.GetFullTypeName(type);
			}
			return type;
		}
		static string GetSimpleTypeName(string type) {
			if(type == null || type.Length == 0)
				return string.Empty;
			if(ParserServices.HasLanguageService) {
				ILanguageService languageService = ParserServices.LanguageService;
				return languageService.GetSimpleTypeName(type);
			}
			return type;
		}
		static bool IsBuiltInType(string type) {
			if(type == null || type.Length == 0)
				return false;
			if(ParserServices.HasLanguageService) {
				ILanguageService languageService = ParserServices.LanguageService;
				return languageService.IsBuiltInType(type);
			}
			// Without a language service no name counts as built in, so the tagged paths keep the
			// name exactly as given.
			return false;
		}
		public static CodeDom.CodeParameterDeclarationExpression GenerateParameter(string name, string type, CodeDom.FieldDirection direction) {
			return new CodeDom.CodeParameterDeclarationExpression{
				Name = name,
				Type = new CodeDom.CodeTypeReference(GetFullTypeName(type)),
				Direction = direction
			};
		}
		public static CodeDom.CodeParameterDeclarationExpression GenerateParameter(string name, string type, CodeDom.FieldDirection direction, bool addTags) {
			CodeDom.CodeParameterDeclarationExpression parameterDeclaration = new CodeDom.CodeParameterDeclarationExpression();
			parameterDeclaration.Name = name;
			// The full name is used only when addTags is false. With addTags it is replaced by the
			// tagged text of type, which is first shortened to its simple name when it is a
			// built-in type. For example, a built-in type given in its full form is shortened,
			// then tagged.
			string fullTypeName = GetFullTypeName(type);
			if(addTags) {
				if(IsBuiltInType(type))
					type = GetSimpleTypeName(type);
				fullTypeName = DevExpress.SolriNex.Text.StringUtils.AddTypeTagsToText(type);
			}
			parameterDeclaration.Type = new CodeDom.CodeTypeReference(fullTypeName);
			parameterDeclaration.Direction = direction;
			return parameterDeclaration;
		}
		public static CodeDom.CodeParameterDeclarationExpression FindParameter(CodeDom.CodeParameterDeclarationExpressionCollection parameters, string name) {
			// This is a linear search by exact, case-sensitive name. The first match is returned,
			// and null is returned when no parameter matches.
			for(int i = 0; i < parameters.Count; i++)
				if(parameters[i].Name == name)
					return parameters[i];
			return null;
		}
		public static bool ContainsParameter(CodeDom.CodeParameterDeclarationExpressionCollection parameters, string name) {
			return FindParameter(parameters, name) != null;
		}
		public static string GenerateCode(CodeDom.CodeExpression expression) {
			if(expression == null)
				return string.Empty;
			// Without a language service there is no provider, so an empty string is returned
			// instead of generated code.
			if(!ParserServices.HasLanguageService) return string.Empty;
			ILanguageService languageService = ParserServices.LanguageService;
			CodeDom.Compiler.CodeDomProvider codeProvider = languageService.GetActiveCodeDomProvider();
			CodeDom.Compiler.CodeGeneratorOptions generatorOptions = new CodeDom.Compiler.CodeGeneratorOptions();
			System.Text.StringBuilder builder = new System.Text.StringBuilder();
			System.IO.StringWriter writer = new System.IO.StringWriter(builder);
			// The StringWriter writes into builder, so the builder holds the provider's output
			// once generation returns.
			codeProvider.GenerateCodeFromExpression(expression, writer, generatorOptions);
			return builder.ToString();
		}
		public static CodeDom.CodeTypeReference CreateTypeReference(TypeReferenceExpression type) {
			if(type == null)
				return null;
			CodeDom.CodeTypeReference typeReference = null;
			// Arrays recurse on the element type and keep type.Rank. Generic and nullable types
			// return exactly the reference built for BaseType. Other types that have a BaseType
			// use the expression's ToString text. A plain name with no BaseType goes through
			// CreateSimpleTypeReference.
			if(type.IsArrayType) {
				typeReference = new CodeDom.CodeTypeReference(CreateTypeReference(type.BaseType), type.Rank);
			} else if(type.IsGeneric || type.IsNullable) {
				typeReference = CreateTypeReference(type.BaseType);
			} else if(type.BaseType != null) {
				typeReference = new CodeDom.CodeTypeReference(type.ToString());
			} else {
				typeReference = CreateSimpleTypeReference(type.Name);
			}
			return typeReference;
		}
		public static CodeDom.CodeTypeReference CreateSimpleTypeReference(string typeName) {
			// Built-in names are shortened to their simple form before tagging, matching the
			// tagged overload of GenerateParameter.
			if(IsBuiltInType(typeName)) {
				typeName = GetSimpleTypeName(typeName);
			}
			return new CodeDom.CodeTypeReference(DevExpress.SolriNex.Text.StringUtils.AddTypeTagsToText(typeName));
		}
		public static CodeDom.FieldDirection GetDirection(ArgumentDirection direction) {
			switch(direction) {
				case ArgumentDirection.In: return CodeDom.FieldDirection.In;
				case ArgumentDirection.Out: return CodeDom.FieldDirection.Out;
				case ArgumentDirection.Ref: return CodeDom.FieldDirection.Ref;
			}
			// Any value outside In, Out and Ref falls through to In.
			return CodeDom.FieldDirection.In;
		}
	}
}
