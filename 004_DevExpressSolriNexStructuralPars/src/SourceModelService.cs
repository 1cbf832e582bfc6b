/*
 * Declares the source-model service contract. It covers lookups of types, namespaces and members
 * under a LanguageElement and searches by name, full name or location. It also covers declaration
 * lookup from an element or identifier, base-type queries, and project and solution data such as
 * configuration name, build action and storage. Hidden notification methods report cache, parsing
 * and file events. A small internal enum beside it names MVC caret checks.
 */
using System;
using System.ComponentModel;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser.CodeStyle.Formatting;

namespace DevExpress.SolriNex.StructuralParser
{
	public interface ISourceModelService
	{
		/// <summary>
		/// Most lookups come in pairs, the second adding a bool; the interface has no method
		/// bodies, so implementers must supply both forms.
		/// </summary>
		LanguageElementCollection GetTypes(LanguageElement element);
		LanguageElementCollection GetTypes(LanguageElement element, bool findRecursive);
		LanguageElementCollection GetNamespaces(LanguageElement element);
		LanguageElementCollection GetNamespaces(LanguageElement element, bool findRecursive);
		LanguageElementCollection GetTypesOrNamespaces(LanguageElement element);
		LanguageElementCollection GetTypesOrNamespaces(LanguageElement element, bool findRecursive);
		LanguageElementCollection GetMembers(LanguageElement element);
		LanguageElementCollection GetMembers(LanguageElement element, bool findRecursive);
		LanguageElement FindElement(LanguageElementCollection elements, string name);
		LanguageElement FindElementByFullName(LanguageElementCollection elements, string fullName);
		LanguageElementCollection FindElements(LanguageElementCollection elements, string name);
		LanguageElement FindMember(LanguageElement element, string name);
		LanguageElementCollection FindMembers(LanguageElement element, string name);
		/// <summary>
		/// One FindType overload takes only the name; the other adds a LanguageElement start node.
		/// </summary>
		ITypeElement FindType(string typeName);
		ITypeElement FindType(string typeToFind, LanguageElement startNode);
		LanguageElement FindTypeOrNamespace(LanguageElement element, string name);
		LanguageElement FindTypeOrNamespace(LanguageElement element, string name, bool recursive);
		LanguageElement FindElementByLocation(LanguageElementCollection elements, string location);
		Namespace FindNamespaceByLocation(LanguageElement element, string location);
		LanguageElement FindTypeOrNamespaceByLocation(LanguageElement element, string location);
		CommentCollection GetComments(CodeElement element);
		Expression GetExpressionInRange(LanguageElement element, SourceRange range);
		IElement GetDeclaration(IElement element);
		IElement GetDeclaration(IElement element, bool restore);
		IElement GetDeclaration(IElement start, string identifier);
		IElement GetDeclaration(IElement start, string identifier, bool restore);
		ITypeElement[] GetBaseTypes(ITypeElement element);
		ITypeElement[] GetAllBaseTypes(ITypeElement element);
		string GetProjectConfigurationName(ProjectElement project);
		string StripNamespace(string typeFullName);
		System.Collections.Specialized.StringCollection GetAspImportedNamespaces(ProjectElement project);
		SourceFileBuildAction GetBuildAction(SourceFile fileNode);
		IDecoupledStorage GetStorage(SolutionElement solution, string page);
		IDecoupledStorage GetStorage(SolutionElement solution, string category, string page);
		IDecoupledStorage GetStorage(ProjectElement project, string page);
		IDecoupledStorage GetStorage(ProjectElement project, string category, string page);
		bool InMacroCall(LanguageElement element);

		/// <summary>
		/// The EditorBrowsable(Never) notification methods are hidden only from completion; they
		/// stay callable and every implementer must provide them.
		/// </summary>
		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnFarCacheChanged();

		[EditorBrowsable(EditorBrowsableState.Never)]
		void ReloadProjectDefines(ProjectElement project);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnFarCacheInSync();

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnAfterCacheElementUpdate(ProjectElement project, string fileName);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnBeforeCacheElementUpdate(ProjectElement project, string fileName);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnProjectItemLoaded(ProjectElement project, string fileName);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnProjectItemParsed(ProjectElement project, string fileName);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnAfterPreprocessMacro(string fileName, IDocument document, LanguageElement aElement);

		[EditorBrowsable(EditorBrowsableState.Never)]
		void OnFileChanged(string filePath);

		ProjectElement ActiveProject { get; }

		/// <summary>
		/// SolutionNode is obsolete in favour of ActiveSolution, so callers get a compiler warning;
		/// both are read-only here.
		/// </summary>
		[Obsolete("Use ActiveSolution instead.")]
		[EditorBrowsable(EditorBrowsableState.Never)]
		SolutionElement SolutionNode { get; }
		SolutionElement ActiveSolution { get; }
		[EditorBrowsable(EditorBrowsableState.Never)]
		bool UsePostponedParsing { get; }
	}

	/// <summary>
	/// Internal enum with implicit values: Controller 0, Action 1, None 2, so
	/// default(MvcCaretPositionCheckType) is Controller, not None.
	/// </summary>
	enum MvcCaretPositionCheckType
	{
		Controller,
		Action,
		None
	}
}
