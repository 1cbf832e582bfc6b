/*
 * Implements IStructuralParserServices by forwarding most calls to the static ParserServices
 * registry and to helpers such as LiteModelUtils, SourceModelUtils and LiteTypeElement. Some
 * methods first check whether a service is registered (HasLanguageService, HasSourceTreeResolver,
 * HasExpressionSimplifier, HasVSSettingsService) and fall back to a plain default when it is not,
 * while the rest call the service directly. A few methods add logic of their own: scoping a
 * reference search, query translation, expression inversion and simplification, inferring an
 * anonymous method's return type and recognising entry points. The only state is the logger passed
 * to SetLogger.
 */
using System;
using System.Collections;
using DevExpress.ZenmeRix.Parser;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.Languages;
using DevExpress.SolriNex.StructuralParser.Query;

namespace DevExpress.SolriNex.StructuralParser
{
	public class StructuralParserServices : IStructuralParserServices
	{
		/// <summary>
		/// Returns an empty list when no resolver is registered. The search scope is the enclosing
		/// code block for a local, the enclosing class, interface, struct or module for a field,
		/// and null for any other variable; a null scope is passed to FindReferences as it is.
		/// </summary>
		public ArrayList FindAllReferencesForBaseVariable(BaseVariable variable)
		{
			ArrayList result = new ArrayList();
			if (ParserServices.HasSourceTreeResolver)
			{
				ReferenceSearcher referenceSearcher = new ReferenceSearcher(ParserServices.SourceTreeResolver);
				LanguageElement scope = null;
				if (variable.IsLocal)
					scope = variable.GetParentCodeBlock();
				else if (variable.IsField)
					scope = variable.GetParentClassInterfaceStructOrModule();
				LanguageElementCollection references = referenceSearcher.FindReferences(scope, variable);
				result = NodeList.ToArrayList(references);
			}
			return result;
		}
        public bool IsKeyword(string name)
        {
            return ParserServices.LanguageService.IsKeyword(name);
        }
        public bool IsKeyword(IReferenceExpression reference)
        {
            return ParserServices.IsKeyword(reference);
        }
        public bool IsKeywordElement(IElement element)
        {
            return ParserServices.LanguageService.IsKeywordElement(element);
        }
        /// <summary>
        /// The translator's result is used only if it is an Expression, and anything else gives
        /// null. A translated query is flagged with IsTranslation, and the result gets the original
        /// query expression as its parent.
        /// </summary>
        public Expression BuildQueryTranslation(QueryExpression queryExpression)
        {
            QueryExpressionTranslator translator = new QueryExpressionTranslator();
            Expression result = translator.Translate(queryExpression) as Expression;
            if (result is QueryExpression)
                (result as QueryExpression).IsTranslation = true;
            if (result != null)
                result.SetParent(queryExpression);
            return result;
        }
        /// <summary>
        /// Without a language service, the name comes back unescaped.
        /// </summary>
        public string GetEscapedString(string projectLanguage, string name, bool isVerbatim)
        {
            if (!ParserServices.HasLanguageService)
                return name;
            return ParserServices.LanguageService.GetEscapedString(projectLanguage, name, isVerbatim);
        }
        /// <summary>
        /// Looks up the parser for the language ID that the language service reports as active, and
        /// returns null when no language service is registered.
        /// </summary>
        private ParserBase GetActiveParser()
        {
            if (!ParserServices.HasLanguageService)
                return null;
            string parserLanguageId = ParserServices.LanguageService.Active;
            ParserBase result = ParserServices.LanguageService.GetParserFromLanguageID(parserLanguageId);
            return result;
        }

        /// <summary>
        /// Falls back to ExpressionInverterBase.DefaultInvert when there is no active parser or the
        /// parser supplies no inverter, so a language-specific inverter is used only when both
        /// exist.
        /// </summary>
        public Expression Invert(Expression expression)
        {
            ParserBase activeParser = GetActiveParser();
            if (activeParser == null)
                return ExpressionInverterBase.DefaultInvert(expression);
            IExpressionInverter expressionInverter = activeParser.CreateExpressionInverter();
            if (expressionInverter == null)
                return ExpressionInverterBase.DefaultInvert(expression);
            return expressionInverter.Invert(expression);
        }

        public LanguageElementCollection GetUnusedDeclarations(IEnumerable allVariables)
        {
            return SourceModelUtils.GetUnusedDeclarations(allVariables);
        }
        public IElement FindElementByFullName(IElementCollection iElementCollection, string fullName, bool caseSensitive)
        {
            return LiteModelUtils.FindElementByFullName(iElementCollection, fullName, caseSensitive);
        }
        public ITypeElement[] GetDescendants(ITypeElement typeElement)
        {
            return LiteModelUtils.GetDescendants(typeElement);
        }
        public ITypeElement[] GetDescendants(ITypeElement typeElement, IElement scope)
        {
            return LiteModelUtils.GetDescendants(typeElement, scope);
        }
        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, ITypeElement typeElement)
        {
            return LiteModelUtils.GetDescendants(resolver, typeElement);
        }
        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, ITypeElement typeElement, IElement scope)
        {
            return LiteModelUtils.GetDescendants(resolver, typeElement, scope);
        }
        public string GetSignaturePart(IElement element)
        {
            return LiteModelUtils.GetSignaturePart(element);
        }
        public string ReplaceAccessOperators(string fullName)
        {
            return SourceModelUtils.ReplaceAccessOperators(fullName);
        }
        /// <summary>
        /// Infers the type from the first Return element under the anonymous method that has a
        /// non-null expression; later returns are not looked at. That expression is resolved with a
        /// fresh SourceTreeResolver, turned into a type reference, parented to the enclosing class,
        /// interface, struct or module, and then simplified against the method's file. With no such
        /// return, the type is "void".
        /// </summary>
        public TypeReferenceExpression GetMethodType(AnonymousMethodExpression anonymousMethod)
        {
            ElementEnumerable elements = new ElementEnumerable(anonymousMethod, LanguageElementType.Return, true);
            foreach (Return returnExpression in elements)
            {
                if (returnExpression != null && returnExpression.Expression != null)
                {
                    IElement resolveElement = returnExpression.Expression.Resolve(new SourceTreeResolver());
                    TypeReferenceExpression result = SourceModelUtils.CreateTypeReferenceExpression(resolveElement);
                    result.SetParent(anonymousMethod.GetParentClassInterfaceStructOrModule());
                    return (TypeReferenceExpression)SourceModelUtils.SimplifyTypeReference(anonymousMethod.FileNode, result);
                }
            }
            return new TypeReferenceExpression("void");
        }
        public string GetOverrideCode(IMemberElement member, bool callBase, string codeBefore, string codeAfter)
        {
            return SourceModelUtils.GetOverrideCode(member, callBase, codeBefore, codeAfter);
        }
        public string GenerateElement(LanguageElement element)
        {
            return ParserServices.LanguageService.GenerateElement(element);
        }
        /// <summary>
        /// When no language service is set, the strings are compared with ordinal equality, so
        /// "Foo" and "foo" do not match.
        /// </summary>
        public bool IdentifiersMatch(string first, string second)
        {
            if (ParserServices.LanguageService != null)
                return ParserServices.LanguageService.IdentifiersMatch(first, second);
            return (first == second);
        }
        public string ExtractFirstIdentifier(ref string remainingIdentifiers)
        {
            return ParserServices.LanguageService.ExtractFirstIdentifier(ref remainingIdentifiers);
        }
        public bool IsCollapsible(LanguageElement element)
        {
            return ParserServices.LanguageService.IsCollapsible(element);
        }
        public SourceRange GetCollapsibleRange(LanguageElement element)
        {
            return ParserServices.LanguageService.GetCollapsibleRange(element);
        }
        public bool DescendsFrom(ITypeElement type, string fullTypeName)
        {
            return LiteTypeElement.DescendsFrom(type, fullTypeName);
        }
        public bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, string fullTypeName)
        {
            return LiteTypeElement.DescendsFrom(resolver, type, fullTypeName);
        }
        /// <summary>
        /// Simplifies without the method-call count guard of the two-argument overload.
        /// </summary>
        public Expression Simplify(Expression expression)
        {
            return Simplify(expression, false);
        }

        /// <summary>
        /// Counts the MethodCallExpression and MethodReferenceExpression nodes among
        /// AllExpressions, and returns 0 for a null expression.
        /// </summary>
        private int GetMethodCallsCount(Expression element)
        {
            int result = 0;
            if (element == null) 
                return result;

            foreach (LanguageElement expression in element.AllExpressions)
            {
                if ((expression is MethodCallExpression) || (expression is MethodReferenceExpression))
                    result++;
            }
            return result;
        }

        /// <summary>
        /// Returns the input unchanged when no simplifier is registered. With considerMethodCalls,
        /// a result whose call count differs from the original's is rejected. For example, if the
        /// original holds two calls and the simplified form holds one, the original expression is
        /// returned.
        /// </summary>
        public Expression Simplify(Expression expression, bool considerMethodCalls)
        {
            if (!ParserServices.HasExpressionSimplifier)
                return expression;

            int sourceMethodCallsCount = GetMethodCallsCount(expression);
            IExpressionSimplifier expressionSimplifier = ParserServices.ExpressionSimplifier;
            Expression result = expressionSimplifier.Simplify(expression);
            if (!considerMethodCalls)
                return result;
            int resultMethodCallsCount = GetMethodCallsCount(result);
            if (sourceMethodCallsCount != resultMethodCallsCount)
                return expression;
            return result;
        }
        public IElement FindElementInSnapshotStructure(IElement declaration)
        {
            return LiteModelUtils.FindElementInSnapshotStructure(declaration);
        }

        public bool InMacroCall(LanguageElement element)
        {
            return ParserServices.SourceModelService.InMacroCall(element);
        }
        public IElement GetDeclaration(IElement element)
        {
            return LiteModelUtils.GetDeclaration(element);
        }
        public IElement GetDeclaration(IElement element, bool restore)
        {
            return LiteModelUtils.GetDeclaration(element, restore);
        }
        public IElementCollection FindAllReferences(IElement element)
        {
            return LiteModelUtils.FindAllReferences(element);
        }
        public IElementCollection FindAllReferences(IElement scope, IElement element)
        {
            return LiteModelUtils.FindAllReferences(scope, element);
        }
        public IAssemblyModel GetAssemblyModel(LanguageElement element)
        {
            return SourceModelUtils.GetAssemblyModel(element);
        }
        public bool IsEventHandler(IMethodElement element)
        {
            return SourceModelUtils.IsEventHandler(element);
        }
        /// <summary>
        /// A null or empty name is never an entry point. "_tmain" counts only when the language
        /// service reports C++ and only in that exact lowercase spelling. "main" matches in any
        /// case, so "Main" and "MAIN" return true in every language.
        /// </summary>
        public bool IsMainProcedure(Method method)
        {
            if ((method.Name == null) || (method.Name.Length == 0))
                return false;
            if ((ParserServices.LanguageService != null) && ParserServices.LanguageService.IsCPlusPlus && (method.Name == "_tmain"))
                return true;
            if (method.Name.ToLower() == "main")
                return true;
            return false;
        }
        public bool IsInitializeComponent(IMethodElement method)
        {
            return SourceModelUtils.IsInitializeComponent(method);
        }
        public bool IsInteriorPtrPointer(TypeReferenceExpression type)
        {
            return ParametersHelper.IsInteriorPtrPointer(type);
        }
        public IElementFilter GetMemberSignatureFilter(Method method)
        {
            // The filter is built with the globally registered resolver.
            return new MemberSignatureFilter(ParserServices.SourceTreeResolver, method);
        }
        public ITypeElement[] GetAllBaseTypes(ITypeElement element)
        {
            return ParserServices.SourceModelService.GetAllBaseTypes(element);
        }
        public bool IsWebMethod(Method method)
        {
            return SourceModelUtils.IsWebMethod(method);
        }
        /// <summary>
        /// Returns false without a language service. If GetLanguageID yields a non-empty ID, the
        /// language-specific overload decides; otherwise the overload without a language is used.
        /// </summary>
        public bool CheckExtensionMethod(IMethodElement method)
        {
            if (!ParserServices.HasLanguageService)
                return false;

            String language = ParserServices.LanguageService.GetLanguageID(method);
            if (!String.IsNullOrEmpty(language))
                return ParserServices.LanguageService.IsExtensionMethod(method, language);

            return ParserServices.LanguageService.IsExtensionMethod(method);
        }
        /// <summary>
        /// Uses the same overload selection as the other CheckExtensionMethod, passing the given
        /// resolver through.
        /// </summary>
        public bool CheckExtensionMethod(ISourceTreeResolver resolver, IMethodElement method)
        {
            if (!ParserServices.HasLanguageService)
                return false;

            String language = ParserServices.LanguageService.GetLanguageID(method);
            if (!String.IsNullOrEmpty(language))
                return ParserServices.LanguageService.IsExtensionMethod(resolver, method, language);

            return ParserServices.LanguageService.IsExtensionMethod(resolver, method);
        }
        public bool HasDllImportAttribute(IMethodElement method)
        {
            return SourceModelUtils.HasDllImportAttribute(method);
        }
        public bool DeclarationsMatch(ISourceTreeResolver resolver, IElement first, IElement second)
        {
            return LiteModelUtils.DeclarationsMatch(resolver, first, second);
        }
        /// <summary>
        /// Compares with TypeComparer.TypesAreEqual using the globally registered resolver rather
        /// than one passed in.
        /// </summary>
        public bool IsIdenticalTo(IElement first, IElement second)
        {
            return StructuralParser.CodeAnalysis.TypeComparer.TypesAreEqual(ParserServices.SourceTreeResolver, first, second);
        }
        public ITypeReferenceExpression GetInnerType(TypeReferenceExpression typeReferenceExpression)
        {
            return SourceModelUtils.GetInnerType(typeReferenceExpression);
        }
        public bool UsesTypeParameters(TypeReferenceExpression typeReferenceExpression, IGenericElement generic)
        {
            return ArgumentsHelper.UsesTypeParameters(typeReferenceExpression, generic);
        }
        public bool IsTypeParameter(TypeReferenceExpression typeReferenceExpression, IGenericElement generic)
        {
            return ArgumentsHelper.IsTypeParameter(typeReferenceExpression, generic);
        }
        public IMemberElement FindMember(ITypeElement type, string name, IElementFilter filter, bool searchInAncestors)
        {
            return LiteModelUtils.FindMember(type, name, filter, searchInAncestors);
        }
        public IMemberElementCollection FindMembers(ITypeElement type, string name, IElementFilter filter, bool searchInAncestors)
        {
            IMemberElementCollection result = LiteModelUtils.FindMembers(type, name, filter, searchInAncestors);
            return result;
        }
        public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, ITypeElement type, string name, IElementFilter filter, bool searchInAncestors)
        {
            IMemberElementCollection result = LiteModelUtils.FindMembers(resolver, type, name, filter, searchInAncestors);
            return result;
        }
        public SourceFileBuildAction GetBuildAction(SourceFile sourceFile)
        {
            ISourceModelService service = ParserServices.SourceModelService;
            return service.GetBuildAction(sourceFile); 
        }
        public ParserBase GetParserFromLanguageID(string language)
        {
            return ParserServices.LanguageService.GetParserFromLanguageID(language);
        }
        /// <summary>
        /// Falls back to a new DefaultBraceSettings when no language service is registered.
        /// </summary>
        public IBraceSettings LoadBraceSettings()
        {
            if (ParserServices.HasLanguageService)
                return ParserServices.LanguageService.LoadBraceSettings();
            return new DefaultBraceSettings();
        }
        public ITabSettings GetTabSettings(ParserLanguageID language)
        {
            return ParserServices.VSSettingsService.GetTabSettings(language);
        }

	    /// <summary>
	    /// The logger is held by this instance only; it stays null until SetLogger is called and is
	    /// not handed to ParserServices.
	    /// </summary>
	    private DevExpress.SolriNex.StructuralParser.Diagnostics.ILogger _Logger;

		public void SetLogger(DevExpress.SolriNex.StructuralParser.Diagnostics.ILogger logger)
		{
			_Logger = logger;
		}

		public DevExpress.SolriNex.StructuralParser.Diagnostics.ILogger GetLogger()
		{
			return _Logger;
		}

		/// <summary>
		/// Returns the fixed text "XML Doc Tag" when no settings service is registered.
		/// </summary>
		public string GetXMLTagName()
		{
			if (ParserServices.HasVSSettingsService)
				return ParserServices.VSSettingsService.GetXMLTagName();

			return "XML Doc Tag";
		}

	    #region Properties
        /// <summary>
        /// These properties read through to ParserServices on each access, so they return whatever
        /// is registered at that moment.
        /// </summary>
        public bool HasXmlDocParser
        {
            get
            {
                return ParserServices.HasXmlDocParser;
            }
        }
        public ISourceTreeResolver SourceTreeResolver 
        { 
            get
            {
                return ParserServices.SourceTreeResolver;
            } 
        }
        public DevExpress.SolriNex.StructuralParser.CodeStyle.Formatting.IFormattingService FormattingService
        {
            get { return ParserServices.CodeStyleService.Formatting; }
        }
        #endregion
	}
}
