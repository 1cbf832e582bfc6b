using System.Collections;
using System.Collections.Specialized;
using System.CodeDom.Compiler;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// What the parser asks of the languages the host knows (C#, Visual Basic, C++, ...): their
	/// names and operators, built-in types, keywords and options, what each language supports,
	/// code generation and parsing of pieces of code. ParserServices.LanguageService holds the
	/// host's; a languageID names the language, otherwise the active one is meant.
	/// </summary>
	public partial interface ILanguageService {
		/// <summary>
		/// The language has macros (#define with a body) that its parser expands.
		/// </summary>
		bool SupportsMacroses(string language);
		/// <summary>
		/// The id of the active language ("CSharp", "Basic", "C/C++", ...).
		/// </summary>
		string Active { get; }
		bool IsBasic { get; }
		bool IsCSharp { get; }
		bool IsCPlusPlus { get; }
		bool IsCaseSensitive { get; }
		string TypeAccessOperator { get; }
		string MemberAccessOperator { get; }
		string PointerAccessOperator { get; }
		/// <summary>
		/// The file extensions of the active language, separated by ';'.
		/// </summary>
		string SupportedFileExtensions { get; }
		bool SupportsCLRSettings { get; }

		string GetLanguageID(IElement element);
		string GetLanguageID(DotNetLanguageType language);
		bool IsInCSharp(IElement element);
		bool IsInVisualBasic(IElement element);
		bool IsInCPlusPlus(IElement element);
		bool IsCaseSensitiveLanguage(string languageID);
		bool IsLanguageCaseSensitive(IElement element);
		string GetSupportedFileExtensions(string language);

		string GetFullTypeName(string simpleName);
		string GetFullTypeName(string simpleName, string languageID);
		string GetSimpleTypeName(string fullName);
		string GetSimpleTypeName(string fullName, string languageID);
		string GetSimpleTypeName(string fullName, string languageID, bool skipLanguageMapping);
		bool IsBuiltInType(string typeName);
		bool IsBuiltInType(string typeName, string languageID);
		Hashtable GetBuiltInTypeWideningConversionTable(string languageID, bool skipLanguageMapping);
		Hashtable GetBuiltInTypeNarrowingConversionTable(string languageID);
		PrimitiveType GetBinaryOperatorType(PrimitiveType firstType, PrimitiveType secondType);
		PrimitiveType GetBinaryOperatorType(PrimitiveType firstType, PrimitiveType secondType, string languageID);
		string GetOverloadableOperatorName(OperatorType op, int count);
		string GetOverloadableOperatorName(OperatorType op, int count, string languageID);

		bool IsKeyword(string name);
		bool IsKeyword(string name, string languageID);
		bool IsKeywordElement(IElement element);
		bool IdentifiersMatch(string first, string second);
		bool IsTrailingIdentifierChar(char c);
		bool IsQualifiedName(string name, string languageID);
		/// <summary>
		/// Takes the first identifier off a dotted name and returns it.
		/// </summary>
		string ExtractFirstIdentifier(ref string remainingIdentifiers);
		string GetEscapedString(string projectLanguage, string name, bool isVerbatim);
		bool IsOptionStrictOff(IElement element);
		bool IsOptionInferOff(IElement element);
		bool IsOptionExplicitOff(IElement element);
		bool IsBasicEventExpression(IExpression expression);
		string GetBasicEventName(IExpression expression);
		bool IsExtensionMethod(IMethodElement method);
		bool IsExtensionMethod(IMethodElement method, string language);
		bool IsExtensionMethod(ISourceTreeResolver resolver, IMethodElement method);
		bool IsExtensionMethod(ISourceTreeResolver resolver, IMethodElement method, string language);

		bool SupportsOutParameters();
		bool SupportsOutParameters(string languageID);
		bool SupportsPartialClasses();
		bool SupportsPrototypesAndImplementations();
		bool SupportsPrototypesAndImplementations(string languageID);
		bool CheckBaseMemberVirtualModifier();
		bool CheckBaseMemberVirtualModifier(string languageID);
		bool SupportsParenslessCalls();
		bool SupportsParenslessCalls(string languageID, bool skipLanguageMapping);
		bool SupportsRootMembers();
		bool SupportsRootMembers(string languageID, bool skipLanguageMapping);
		bool SupportsImplicitPointers();
		bool SupportsImplicitPointers(string languageID);
		bool SupportsNestedNamespaceSearch(string languageID);
		bool SupportsObjectCreationFromMethod(string languageID, bool skipLanguageMapping);
		bool SupportsTypes(string languageID, bool skipLanguageMapping);
		bool SupportsRootNamespace(string language);
		bool SupportsImplicitImplementationRename(string languageName);
		bool SupportsFileBuildAction(ISourceFile file);
		bool SupportsPopulatingAnArrayWithInitialValues(IElement arrayInitializer);
		/// <summary>
		/// Takes the parsers the languages bring.
		/// </summary>
		void RegisterParsers(ParserBase[] parsers);

		string GenerateElement(LanguageElement element);
		string GenerateElement(LanguageElement element, int precedingWhiteSpaceCount);
		string GenerateElement(LanguageElement element, string languageID, int precedingWhiteSpaceCount);
		bool IsCollapsible(LanguageElement element);
		SourceRange GetCollapsibleRange(LanguageElement element);
		Expression ParseExpression(string code, int line, int offset, string language);
		Expression ParseTypeReferenceExpression(string code, int line, int offset, string language);
		Expression GetDefaultValueExpression(PrimitiveExpression primitive);
		Expression GetTypeParameterInitializer(string name);
		Expression GetNullCheck(string valueName);
		Expression GetNullReferenceExpression();
		BraceSettings LoadBraceSettings();
		CodeDomProvider GetActiveCodeDomProvider();
		StringCollection GetDefaultAssemblyReferences(string language);
	}
}
