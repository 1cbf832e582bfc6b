using System;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// An engine of resolving symbols in using declarations.
	/// </summary>
	public class UsingDeclarationResolver {
		private ISourceTreeResolver _Resolver;
		private bool _ResolveUsingNamespace;

		/// <summary>
		/// Constructs UsingDeclarationResolver.
		/// </summary>
		public UsingDeclarationResolver() {
			ResolveUsingNamespace = false;
		}
		/// <summary>
		/// Resolves use-defined names in alias using declaration.
		/// </summary>
		/// <param name="reference">Namespace module reference.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <returns>Symbol for the given symbol name or null.</returns>
		private IElement ResolveAliasUsingDeclaration(INamespaceReference reference,
			IElement expression, string name, bool caseSensitive) {
			if(reference == null)
				return null;
			// Alias names are compared with the requested name using the caller's case rule, and
			// only a match resolves the alias target. For example, alias "Foo" answers the name
			// "foo" only when caseSensitive is false.
			if(string.Compare(reference.Name, name, !caseSensitive) != 0)
				return null;
			return Resolver.ResolveExpression(reference.Expression);
		}
		/// <summary>
		/// Completes the specified symbol.
		/// </summary>
		/// <param name="element">Element to complete.</param>
		private void CompleteElement(IElement element) {
			if(element == null)
				return;
			IAssemblyModel model = element.AssemblyModel;
			// The element can have no assembly model. In that case it is returned as it is,
			// without completion.
			if(model != null) // Can be null
				model.CompleteElementIfNeeded(element);
		}

		/// <summary>
		/// Resolves use-defined names in using declaration.
		/// </summary>
		/// <param name="reference">Namespace module reference.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <returns>Symbol for the given symbol name or null.</returns>
		private IElement ResolveUsingDeclaration(INamespaceReference reference,
			IElement expression, string name, bool caseSensitive) {
			if(reference == null)
				return null;
			if(reference.IsAlias)
				return ResolveAliasUsingDeclaration(reference, expression, name, caseSensitive);
			IExpression moduleExpression = reference.Expression;
			if(moduleExpression == null)
				return null;
			// When the using expression has a source and its own name equals the requested name,
			// the lookup continues in that source. In any other case the lookup goes on only when
			// ResolveUsingNamespace is set.
			if(moduleExpression is IWithSource && string.Compare(moduleExpression.Name, name, !caseSensitive) == 0)
				moduleExpression = ((IWithSource)moduleExpression).Source;
			else if(!ResolveUsingNamespace)
				return null;
			IElement resolved = Resolver.ResolveExpression(moduleExpression);
			if(resolved == null)
				return null;
			// The name is looked up by full name among the children of the resolved namespace or
			// type. A member of a nested scope is never reached.
			IElement result = FindElementInContext(resolved, name, caseSensitive);
			CompleteElement(result);
			if(result != null)
				return result;
			return null;
		}
		/// <summary>
		/// Finds specified element in children of specified context.
		/// </summary>
		/// <param name="context">Element which children should be examined. Should be namespace or type.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether the search is case sensitive or not.</param>
		/// <returns>Found element or null.</returns>
		private IElement FindElementInContext(IElement context, string name, bool caseSensitive) {
			if(context == null)
				return null;
			IElementCollection elements = context.Children;
			return elements.FindElementByFullName(name, caseSensitive);
		}

		/// <summary>
		/// Finds a symbol in ancestor using declaration.
		/// </summary>
		/// <param name="start">Where search for using declarations should be started.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <returns>Symbol for the given name or null.</returns>
		private IElement FindInUsingDeclaration(IElement start,
			IElement expression, string name, bool caseSensitive) {
			// Walking up stops at the first method, property, type or namespace. As a result, only
			// using declarations outside these scopes are consulted.
			IElementFilter stopFilter = new ComplexOrFilter(
				ElementFilters.Method,
				ElementFilters.Property,
				ElementFilters.Type,
				ElementFilters.Namespace
			);
			return FindInUsingDeclaration(start, expression, name, caseSensitive, stopFilter);
		}

		/// <summary>
		/// Finds a symbol in ancestor using declaration.
		/// </summary>
		/// <param name="start">Where search for using declarations should be started.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <param name="stopFilter">Specifies when resolution should be stopped.</param>
		/// <returns>Symbol for the given name or null.</returns>
		private IElement FindInUsingDeclaration(IElement start, IElement expression, string name, bool caseSensitive, IElementFilter stopFilter) {
			IElementFilter finiteFilter = new UsingDeclarationFilter();
			// The enumerator yields only elements that pass UsingDeclarationFilter, in order from
			// the start element upward. The nearest declaration is therefore tried first.
			UpwardTreeEnumerator walker = new UpwardTreeEnumerator(start, finiteFilter);
			while(walker.MoveNext()) {
				IElement current = walker.Current;
				if(stopFilter != null && stopFilter.Apply(current))
					break;
				IElement result = ResolveUsing(current, expression, name, caseSensitive);
				if(result != null)
					return result;
			}
			return null;
		}
		/// <summary>
		/// Finds a symbol for the given name among the specifed using declarations at the file level.
		/// </summary>
		/// <param name="start">Where a search for using declarations should be started.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <returns>Symbol for the given name or null.</returns>
		private IElement FindInFileLevelUsingDeclaration(IElement start, IElement expression, string name, bool caseSensitive) {
			IProjectElement project = start.Project;
			if(project == null)
				return null;
			ISourceFile file = start.FirstFile;
			if(file == null)
				return null;
			file = project.FindDiskFile(file);
			if(file == null)
				return null;
			// File-level using declarations come from the project's cached file tables. If any
			// link in the chain from project to file to cache is missing, the result is null and
			// no error is raised.
			ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
			if(cache == null || cache.FileTables == null)
				return null;
			FileReferencesCache references = cache.FileTables[file] as FileReferencesCache;
			if(references == null)
				return null;
			SourceRange startRange = (SourceRange)start.FirstRange;
			IElementCollection diskTopLevelUsingDeclarations = references.LiteElements;
			int count = diskTopLevelUsingDeclarations.Count;
			// Declarations are scanned from last to first, so the closest preceding one wins. A
			// declaration that ends after the start element begins is skipped, because it does not
			// yet apply at that point.
			for(int i = diskTopLevelUsingDeclarations.Count - 1; i >= 0; i--) {
				IElement diskTopLevelUsingDeclaration = diskTopLevelUsingDeclarations[i];
				if(((SourceRange)diskTopLevelUsingDeclaration.FirstRange).End > startRange.Start)
					continue;
				IElement result = ResolveUsing(diskTopLevelUsingDeclaration, expression, name, caseSensitive);
				if(result != null)
					return result;
			}
			return null;
		}

		/// <summary>
		/// Resolves a symbol for the given name among the specifed using declarations.
		/// </summary>
		/// <param name="start">Where a symbol should be searched for plus using declaration to be resolved.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <returns>Substituted symbol for the given name or null.</returns>
		public IElement ResolveUsing(IElement start, IElement expression, string name) {
			return ResolveUsing(start, expression, name, true);
		}

		/// <summary>
		/// Resolves a symbol for the given name among the specifed using declarations.
		/// </summary>
		/// <param name="start">Where a symbol should be searched for plus using declaration to be resolved.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <param name="caseSensitive">Determines whether resolution is case sensitive.</param>
		/// <returns>Substituted symbol for the given name or null.</returns>
		public IElement ResolveUsing(IElement start, IElement expression, string name, bool caseSensitive) {
			INamespaceReference reference = null;
			IUsingDeclarationStatement declaration = start as IUsingDeclarationStatement;
			reference = declaration != null ? declaration.NamespaceReference : start as INamespaceReference;
			if(reference == null)
				return null;

			// To avoid cycles
			if(expression != null) {
				// Remember: StartRange is perfect for X This range for X.ToolBar - can't just compare starts
				SourceRange startRange = (SourceRange)start.FirstNameRange;
				SourceRange expressionRange = (SourceRange)expression.FirstNameRange;
				// The check uses containment and not equal starts. For X.ToolBar, the name range
				// of the declaration covers more than the name range of X, even though both start
				// at the same point.
				if(startRange.Contains(expressionRange))
					return null;
				if(expression.IsParentedBy(start))
					return null;
			}
			IElement saveSolved = ResolveUsingDeclaration(reference, expression, name, caseSensitive);
			if(saveSolved != null)
				return saveSolved;
			else
				return null;
		}

		/// <summary>
		/// Resolves element for the given name in the file scope or nearest scope containing the given currentExpression.
		/// </summary>
		/// <remarks>
		/// Searches. Elements are searched beginning from nearest parent (where name is not itself) [likely UsingDeclaration]
		/// of start and along list of parent elements. Resolves currentExpression using namespace or class.
		/// </remarks>
		/// <param name="start">Where search for using declaration should be started.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <returns>Element which was found during search or null.</returns>
		public IElement Resolve(IElement start, IElement expression, string name) {
			return FindInUsingDeclaration(start, expression, name, true);
		}

		/// <summary>
		/// Searches for using declaration starting with given element till the file statement of the type.
		/// </summary>
		/// <param name="start">Where search for using declaration should be started.</param>
		/// <param name="expression">Where expression expression should be resolved. Can be empty.</param>
		/// <param name="name">Name to find.</param>
		/// <returns>Element which was found during search or null.</returns>
		public IElement ResolveFileLevel(IElement start, IElement expression, string name) {
			return FindInFileLevelUsingDeclaration(start, expression, name, true);
		}
		/// <summary>
		/// Gets resolver.
		/// </summary>
		public ISourceTreeResolver Resolver {
			get {
				// The resolver is taken from ParserServices on first access and kept afterwards,
				// so later changes to the service are not seen.
				if(_Resolver == null)
					_Resolver = ParserServices.SourceTreeResolver;
				return _Resolver;
			}
		}
		/// <summary>
		/// Gets or sets whether the assembly could be searched without resolving to namespace.
		/// </summary>
		public bool ResolveUsingNamespace {
			get { return _ResolveUsingNamespace; }
			set { _ResolveUsingNamespace = value; }
		}
	}
}
