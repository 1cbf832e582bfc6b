/*
 * Resolves a name to a code element by looking outward from a starting element. It searches
 * enclosing namespaces, the project's default namespace, the namespaces brought in by using lists,
 * project-level imports and aliases, type parameters of enclosing generic members, and the members
 * of a type. Namespace lookups turn each import into a full name, try it in the project or in
 * referenced assemblies, and go from the last import to the first. Member lookups narrow
 * candidates in a fixed order: name match, generic arity, generic activation, then argument and
 * visibility filtering. The argument filtering step is bracketed by StartMembersFilter and
 * StopMembersFilter.
 */
using System;
using System.IO;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using EnvDTE;
using VSLangProj;
using VSLangProj80;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.SolriNex.StructuralParser.GenericElementActivation;

namespace DevExpress.SolriNex.StructuralParser
{
    #region SourceTreeResolver Class

    public partial class SourceTreeResolver : ISourceTreeResolver
    {

		#region FindInParentNamespaces
        //Finds element going up through the namespace elements, looking for element with specified name
        private IElement FindInParentNamespaces(IElement start, string name)
        {
			if(start == null || name == null || name == string.Empty)
                return null;
			
			// When start has no enclosing namespace, the lookup is handed to the root-level search
			// instead.
			INamespaceElement parentNamespace = GetParentNamespace(start);
			if(parentNamespace == null)
				return FindInRootParentNamespaces(start, name);
			
			IProjectElement project = GetProject(start);
			// Without a project, the search uses only the lightweight model. It looks inside the
			// parent namespace first, then climbs through that namespace's own parents.
			if(project == null)
			{				
				bool isCaseSensitive = IsLanguageCaseSensitive(start);
				IElement result = LiteModelUtils.FindTypeOrNamespace(parentNamespace, name, true, isCaseSensitive);
				if(result != null)
					return result;
				
				result = LiteModelUtils.FindTypeOrNamespaceInParents(parentNamespace, name, isCaseSensitive);
				if(result != null)
					return result;
				
				return null;
			}

			// With a project, the project object does the combined parent-namespace and
			// nested-using search itself.
			return FindInParentNamespacesAndNestedUsings(project, start, name);
        }

        /// <summary>
        /// Thin guard around the project's own search; it returns null for a null start, an empty
        /// name or a missing project.
        /// </summary>
        private IElement FindInParentNamespacesAndNestedUsings(IProjectElement project, IElement start, string name)
        {
			if (start == null || string.IsNullOrEmpty(name))
				return null;
			
			if (project == null)
				return null;

			return project.FindElementInsideParentNamespace(start, name);
        }
		#endregion FindInParentNamespaces

		#region Find in default namespace (project level).
		/// <summary>
		/// Finds a type visible at project level for the language of start. It tries the project
		/// first, then each file attached to start. A match that is not a type, such as a
		/// namespace, is ignored and the search goes on.
		/// </summary>
		IElement FindInDefaultNamespace(IElement start, string name)
		{
			if (start == null || string.IsNullOrEmpty(name))
				return null;

			// HTML attributes and namespace elements never resolve through the default namespace.
			if (start is HtmlAttribute)
				return null;

			if (start is INamespaceElement)
				return null;

			IProjectElement project = GetProject(start);
			IElement result = null;
            
            // Case sensitivity comes from start's language. For example, "myclass" can only match
            // "MyClass" when that language ignores case.
            bool caseSensitive = IsLanguageCaseSensitive(start);

			if (project != null)
			{
				// The project-level result is used only when it is a type; otherwise the per-file
				// search below still runs.
				result = FindInDefaultNamespace(project, name, caseSensitive);
				if (result != null)
					if (ElementFilters.IsType(result))
						return result;
			}

			// With no file list there is nothing left to search, so a non-type project result is
			// discarded here.
			if (start.Files == null)
				return null;

			foreach (ISourceFile file in start.Files)
			{
				// The false argument here, unlike the true passed in FindInParentNamespaces,
				// limits the per-file search in some way that differs from the nested
				// parent-namespace lookup.
				result = LiteModelUtils.FindTypeOrNamespace(file, name, false, caseSensitive);
				if (result != null)
					if (ElementFilters.IsType(result))
						return result;
			}

			return null;
		}
		#endregion Find in default namespace (project level).

		#region FindInReferencedNamespaces
	    /// <summary>
	    /// Joins each enclosing namespace of start with the import and the name, innermost
	    /// namespace first. Inside namespace A.B with import C and name D, it tries the name built
	    /// from A.B, C and D, then the one built from A, C and D. The loop stops at the first
	    /// parent that is not a namespace.
	    /// </summary>
	    private IElement FindInParentReferencedNamespaces(IProjectElement project, IElement start, 
			string import, string name, 
			bool isCaseSensitive)
	    {
			// Moving up through hierarchy looking for given namespace/type, trying to join them together       
			for(INamespaceElement parentNamespace = GetParentNamespace(start); parentNamespace != null;
				parentNamespace = parentNamespace.Parent as INamespaceElement)
			{
				string fullName = GetFullName(new string[] {parentNamespace.FullName, import, name});
				IElement element = FindElementByFullName(project, fullName, isCaseSensitive);
				if (element != null)
					return element;
			}

			// goal not reached.
			return null;
	    }

		/// <summary>
		/// Returns only the first hit. It passes breakOnFirstFound as true, so the collection holds
		/// at most one type; a namespace comes back only when no type was found and checkTypesFirst
		/// deferred it.
		/// </summary>
		IElement FindInReferencedNamespaces(IProjectElement project, IElement start, 
			StringCollection imports, string name, bool isCaseSensitive, 
			bool skipNamespace, bool checkTypesFirst)
		{
			IElementCollection types = FindInReferencedNamespaces(project, start, imports, name, isCaseSensitive, skipNamespace, checkTypesFirst, true);
			if (types != null)
				if (types.Count > 0)
					return types[0];

			return null;
		}

        /// <summary>
        /// Searches the project for name under each import. A direct full-name match is tried
        /// first, then the same import qualified by each enclosing namespace. Candidates must pass
        /// IsVisibleFromImports and SupportsNestedSearch before they are completed and collected.
        /// </summary>
        private IElementCollection FindInReferencedNamespaces(IProjectElement project, IElement start,
            StringCollection imports, string name,
            bool isCaseSensitive,
            bool skipNamespace, bool checkTypesFirst,
            bool breakOnFirstFound)
        {
            IElementCollection list = new IElementCollection();
            List<IElement> namespaces = new List<IElement>();
            IElement element = null;

            // Moving from end to beginning
            for (int i = imports.Count - 1; i >= 0; i--)
            {

                string import = imports[i];
                // GetFullName combines the import and the name, for example import System.IO with
                // name File.
                string fullName = GetFullName(new string[] { import, name });

                element = FindElementByFullName(project, fullName, isCaseSensitive);
                if (element == null)
                    element = FindInParentReferencedNamespaces(project, start, import, name, isCaseSensitive);

                // Treating the whole "namespace.Type" as namespace
                if (element == null)
                {
                    IElement importedNamespace = FindElementByFullName(project, import, isCaseSensitive);
                    if (importedNamespace == null)
                        continue;
                }

                if (element != null)
                {
                    // If the element is a namespace and namespaces are skipped, go on with the next pass
                    // so a real match can be found later.
                    if (element is INamespaceElement && skipNamespace == true)
                        continue;

                    if (IsVisibleFromImports(project, element))
                    {
                        if (SupportsNestedSearch(start))
                        {
                            CompleteElementIfNeeded(element);

                            // With checkTypesFirst, namespace matches are held back so that any
                            // type found under a later-scanned import comes first in the result.
                            if (element is INamespaceElement && checkTypesFirst == true)
                                namespaces.Add(element);
                            else
                            {
                                list.Add(element);
                                if (breakOnFirstFound)
                                    return list;
                            }
                        }
                    }
                }
            }

            // Only the first deferred namespace is appended, after all type matches. If imports X
            // and Y both yield namespaces, only the one from Y, which was scanned first, is added.
            if (checkTypesFirst == true && namespaces.Count > 0)
                list.Add(namespaces[0]);

            return list;
        }

        /// <summary>
        /// Referenced-assembly counterpart of the project search; it returns the first element
        /// found or null.
        /// </summary>
        IElement FindInReferencedNamespaces(IProjectElement project, ISourceFile file,
            StringCollection imports, string name)
        {
			IElementCollection list = FindInReferencedNamespaces(project, file, imports, name, true);
			if(list != null)
				if(list.Count > 0)
					return list[0];
            
            return null;
        }
        
        /// <summary>
        /// Looks up each import and name inside the assemblies the project uses, not inside project
        /// sources. Matches must pass IsVisibleFromImports and are completed before being added.
        /// </summary>
        private IElementCollection FindInReferencedNamespaces(IProjectElement project, ISourceFile file,
            StringCollection imports, string name,
            bool breakOnFirstFound)
        {
            IElementCollection list = new IElementCollection();
            IElement element = null;

            // Moving from end to beginning
            for (int i = imports.Count - 1; i >= 0; i--)
            {
                string import = imports[i];
                string fullName = GetFullName(new string[] { import, name });

				element = FindElementByFullNameInsideUsedAssemblies(project, file, fullName);
				if(element != null && IsVisibleFromImports(project, element))
				{
					// Elements are completed before the caller sees them, as in the project-search
					// overload.
					CompleteElementIfNeeded(element);
                  
					list.Add(element);
					if(breakOnFirstFound)
						return list;
				}
            }

            return list;
        }
        #endregion FindInReferencedNamespaces
        
        #region FindInGlobalNamespaces
        /// <summary>
        /// Appends every string of collection to target. A null target, a null collection or an
        /// empty collection leaves target unchanged.
        /// </summary>
        private void AddStrings(StringCollection target, StringCollection collection)
        {
			if (target == null || collection == null || collection.Count == 0)
				return;

            foreach(string text in collection)
                target.Add(text);
        }
        
        /// <summary>
        /// Builds the extra imports that apply to a file without appearing in its using list. These
        /// are the project's imports for the file, the ASP.NET imports when the project allows
        /// them, and Microsoft.VisualBasic for .vb files in web-site projects.
        /// </summary>
        private StringCollection GetFileImportedNamespaces(IProjectElement project, ISourceFile fileNode)
        {
            if(project == null)
                return null;
                
            // The result is a new collection filled by copying, so callers can remove entries from
            // it without altering the collections the project or the ASP service returned.
            StringCollection result = new StringCollection();
            
            StringCollection imports = project.GetFileImportedNamespaces(fileNode);
            AddStrings(result, imports);
            
            if(project.CanUseAspImportedNamespaces)
            {
                StringCollection aspImports = SourceModelService.GetAspImportedNamespaces(project as ProjectElement);
                AddStrings(result, aspImports);
            }
            
            const string vbNamespace = "Microsoft.VisualBasic";
            // Microsoft.VisualBasic is added at most once. String.Compare with ignoreCase true
            // means a file named Page.VB also qualifies.
            if (!result.Contains(vbNamespace) && project is ProjectElement)
            {
                ProjectElement aProject = (ProjectElement)project;
                if (aProject.IsWebSite)
                {
                    string extension = Path.GetExtension(fileNode.Name);
                    if (!string.IsNullOrEmpty(extension) && string.Compare(extension, ".vb", true) == 0)
                        result.Add(vbNamespace);
                }
            }

            return result;
        }

        /// <summary>
        /// Handles alias imports of the form "alias = target". For the import "IO = System.IO" and
        /// the name "IO", the trimmed alias "IO" matches. The trimmed target "System.IO" is then
        /// looked up by full name and must pass IsVisibleFromImports.
        /// </summary>
        private IElementCollection FindAliasInReferencedNamespaces(IProjectElement project, ISourceFile file,
            StringCollection imports, string name,
            bool breakOnFirstFound)
        {
            IElementCollection list = new IElementCollection();
            // Moving from end to beginning
            for (int i = imports.Count - 1; i >= 0; i--)
            {
                string import = imports[i];
                if (!String.IsNullOrEmpty(import))
                {
                    // Imports without an equals sign are not aliases and are skipped here; the
                    // plain import searches handle them.
                    int aliasEntry = import.IndexOf("=");
                    if (aliasEntry >= 0)
                    {
                        string alias = import.Substring(0, aliasEntry);
                        if (!String.IsNullOrEmpty(alias))
                        {
                            alias = alias.Trim();
                            // Alias comparison follows the project's language case rule, not the
                            // rule of the starting element.
                            if (LiteModelUtils.NamesMatch(alias, name, project.IsCaseSensitiveLanguage))
                            {
                                string importAlias = import.Substring(aliasEntry + 1);
                                if (!String.IsNullOrEmpty(importAlias))
                                {
                                    importAlias = importAlias.Trim();
                                    IElement element = FindElementByFullName(project, importAlias, project.IsCaseSensitiveLanguage);
                                    if (element != null)
                                    {
                                        if (IsVisibleFromImports(project, element))
                                        {
                                            CompleteElementIfNeeded(element);
                                            list.Add(element);
                                            if (breakOnFirstFound)
                                                return list;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            return list;
        }

        /// <summary>
        /// Combines every import source for the first file of start, in this order: the file's
        /// using list searched in referenced assemblies, then in the project; then the remaining
        /// project-level imports as aliases, in referenced assemblies, and in the project. With
        /// breakOnFirstFound false, all results are accumulated in that order.
        /// </summary>
        private IElementCollection FindInReferencedNamespaces(IElement start, string name, bool breakOnFirstFound)
        {
			IElementCollection result = new IElementCollection();
			if (start == null || string.IsNullOrEmpty(name))
				return result;

			if (start.Files == null || start.Files.Count == 0)
				return result;

            // Only the first file of start supplies the using list and the file imports.
            ISourceFile file = start.Files[0];

			IProjectElement project = GetProject(start);
			if (project == null)
				return result;

			bool skipNamespaces = CheckSkipNamespaces(start);
			bool caseSensitive = IsLanguageCaseSensitive(start);
			bool checkTypes = CheckTypesFirst(start);

            SourceFile sourceFile = file as SourceFile;
			StringCollection imports = new StringCollection();

			// Without a SourceFile, imports stays empty and only the project-level imports below
			// are searched.
			if (sourceFile != null)
			{
				SortedList usingList = sourceFile.UsingList;
				if (usingList != null)
				    for (int index = 0; index < usingList.Count; index++)
				        imports.Add((string)usingList.GetByIndex(index));

                if (imports != null && imports.Count > 0)
                {
                    result.AddRange(FindInReferencedNamespaces(project, file, imports, name, breakOnFirstFound));
                    if (breakOnFirstFound && result.Count > 0)
                        return result;
                    
                    result.AddRange(FindInReferencedNamespaces(project, start, imports, name, caseSensitive, skipNamespaces, checkTypes, breakOnFirstFound));
                    if (breakOnFirstFound && result.Count > 0)
                        return result;
                }
            }

            StringCollection fileImports = GetFileImportedNamespaces(project, file);
            if (fileImports != null && fileImports.Count > 0)
            {
                // Imports already searched through the using list are removed, walking backwards
                // so that RemoveAt does not shift entries still to be checked.
                for (int i = fileImports.Count - 1; i >= 0; i--)
                {
                    string import = fileImports[i];
                    if (imports.Contains(import))
                        fileImports.RemoveAt(i);
                }

                // If every project-level import duplicated a using, the search is over and earlier
                // results are returned.
                if (fileImports.Count == 0)
                    return result;

                // Both the alias search and the assembly search run before the early-exit check,
                // so both may contribute when breakOnFirstFound is true.
                result.AddRange(FindAliasInReferencedNamespaces(project, file, fileImports, name, breakOnFirstFound));
                result.AddRange(FindInReferencedNamespaces(project, file, fileImports, name, breakOnFirstFound));
                if (breakOnFirstFound && result.Count > 0)
                    return result;
                   
                result.AddRange(FindInReferencedNamespaces(project, start, fileImports, name, caseSensitive, skipNamespaces, checkTypes, breakOnFirstFound));
                if (breakOnFirstFound && result.Count > 0)
                    return result;
            }

			return result;
		}

        /// <summary>
        /// Resolves name through the first file's usings after each one is converted by
        /// GetGlobalNamespaceName; empty or failed conversions are dropped. It tries referenced
        /// assemblies first and the project second, and returns the first element found.
        /// </summary>
        IElement FindInGlobalNamespaces(IElement start, string name)
        {
			if (start == null || string.IsNullOrEmpty(name))
				return null;

			IProjectElement project = GetProject(start);
			ISourceFile file = start.FirstFile;
			if (project == null || file == null)
				return null;

			IElement result = null;
            StringCollection imports = null;
            SortedList usingList = file.UsingList;
			// A file without usings cannot resolve anything through this path.
			if (usingList == null || usingList.Count == 0)
				return null;

			imports = new StringCollection();
			for(int i = 0; i < usingList.Count; i++)
			{
				string importedNamespace = usingList.GetByIndex(i) as string;
				if(string.IsNullOrEmpty(importedNamespace))
					continue;
				
				string importString = LiteModelUtils.GetGlobalNamespaceName(importedNamespace, file);
				if(!string.IsNullOrEmpty(importString))
					imports.Add(importString);
			}

			if (imports == null || imports.Count == 0)
				return null;

			result = FindInReferencedNamespaces(project, file, imports, name);
			if (result != null)
				return result;

			bool caseSensitive = IsLanguageCaseSensitive(start);
			bool checkTypes = CheckTypesFirst(start);
			bool skipNamespaces = CheckSkipNamespaces(start);

			// The project pass gets the same case, types-first and skip-namespace settings that
			// the combined search derives from start.
			return FindInReferencedNamespaces(project, start, imports, name, caseSensitive, skipNamespaces, checkTypes);
		}
		#endregion FindInGlobalNamespaces
        
		#region FindThisReference
        /// <summary>
        /// The target of a this-reference is the type that encloses the element.
        /// </summary>
        private IElement FindThisType(IElement element)
        {
			if(element == null)
                return null;
            
            return GetParentType(element);
        }
		#endregion FindThisReference
        
        #region FindBaseReference
        /// <summary>
        /// The target of a base-reference is the resolved ancestor of the enclosing type. It is
        /// null when there is no enclosing type.
        /// </summary>
        private IElement FindBaseType(IElement element)
        {
			if(element == null)
                return null;
            
            ITypeElement parentType = GetParentType(element);
            if(parentType == null)
                return null;

			return ResolveTypeAncestor(parentType);
        }
        #endregion FindBaseReference
        
        #region Common this/base references
        /// <summary>
        /// Dispatches on the kind of reference expression; any other element yields null.
        /// </summary>
        private IElement FindThisOrBaseReference(IElement element)
        {
            
            if(element is IThisReferenceExpression)
				return FindThisType(element);
            
            if(element is IBaseReferenceExpression)
                return FindBaseType(element);

            return null;
        }
        #endregion Common this/base references

        #region Type Parameter      
		/// <summary>
		/// Returns the nearest element that carries its own access modifiers. The order is: start
		/// itself if it is a member, then its enclosing method, property, event and type. An
		/// expression inside a property getter therefore maps to the property, not to the type.
		/// </summary>
		private IMemberElement GetAccessSpecifiedElement(IElement start)
		{
			if (start == null)
				return null;

			IMemberElement member = start as IMemberElement;
			if (member is IMemberElement)
				return member;

			IMethodElement parentMethod = start.ParentMethod;
			if (parentMethod != null)
				return parentMethod;

			IPropertyElement parentProperty = start.ParentProperty;
			if (parentProperty != null)
				return parentProperty;

			IEventElement parentEvent = start.ParentEvent;
			if (parentEvent != null)
				return parentEvent;

			ITypeElement parentType = GetParentType(start);
			if (parentType != null)
				return parentType;

			return null;
		}

		/// <summary>
		/// Climbs from start through successive access-specified members until one is generic. For
		/// a lambda in a non-generic method of a generic class, the first step yields the method,
		/// which is not generic. The next step starts from the method's parent and yields the
		/// class, which is returned.
		/// </summary>
		private IGenericElement GetClosestGenericElement(IElement start)
		{
			if (start == null)
				return null;
			
			IElement current = start;

			IMemberElement member = GetAccessSpecifiedElement(current);
			IGenericElement result = member as IGenericElement;
			if (result != null)
				return result;

			// Each round starts from the parent of the last member found, so nesting is climbed
			// one level per pass. The loop ends when no enclosing member remains.
			while (member != null)
			{
				current = member.Parent;
				member = GetAccessSpecifiedElement(current);
				result = member as IGenericElement;
				if (result != null)
					return result;
			}

			return null;
		}

		/// <summary>
		/// Linear search by name. Case sensitivity comes from the language of the first parameter,
		/// so an empty collection returns null before that lookup.
		/// </summary>
		private ITypeParameter FindTypeParameter(ITypeParameterCollection parameters, string name)
		{
			if (parameters == null || name == null || name.Length == 0)
				return null;

			int count = parameters.Count;
			if (count == 0)
				return null;

			bool caseSensitive = IsLanguageCaseSensitive(parameters[0]);
			for(int i = 0; i < count; i++)
			{
				ITypeParameter parameter = parameters[i];
				if (LiteModelUtils.NamesMatch(parameter.Name, name, caseSensitive))
					return parameter;
			}

			return null;
		}

		/// <summary>
		/// Searches type parameters from the innermost generic host outward. Inside a method
		/// M&lt;U&gt; of class C&lt;T&gt;, the name "T" misses M's parameters. The search then
		/// moves to M's parent and finds T on C.
		/// </summary>
		private IElement FindTypeParameter(IElement start, string name)
		{
			if (start == null || name == null || name.Length == 0)
				return null;

			ITypeParameter result = null;
			IElement current = start;
			while (current != null)
			{
				IGenericElement genericHost = GetClosestGenericElement(current);
				if (genericHost == null)
					break;

				current = genericHost;
				ITypeParameterCollection parameters = genericHost.TypeParameters;
				// A host that reports no parameter collection ends the whole search rather than
				// moving outward.
				if (parameters == null)
					break;

				result = FindTypeParameter(parameters, name);
				if (result != null)
					return result;

				// Moving to the host's parent ensures the next GetClosestGenericElement call skips
				// this host and reaches an outer one.
				current = current.Parent;
			}

			return null;
		}
		#endregion Type Parameter

		#region FindMembers
		/// <summary>
		/// Collects only the get and set accessors of indexed properties whose names match. Other
		/// members, including non-indexed properties, contribute nothing.
		/// </summary>
		private IElementCollection FindGetSetMethods(IEnumerable<IElement> members, string name, bool caseSensitive, bool useTypeArguments)
		{
			if (members == null)
				return null;

			IElementCollection result = new IElementCollection();
			foreach (IMemberElement member in members)
			{
				IPropertyElement property = member as IPropertyElement;
				if (property != null && property.IsIndexed)
				{
					IMethodElement getMethod = property.GetMethod;
					if (getMethod != null && LiteModelUtils.NamesMatch(getMethod, name, caseSensitive, useTypeArguments))
						result.Add(getMethod);

					IMethodElement setMethod = property.SetMethod;
					if (setMethod != null && LiteModelUtils.NamesMatch(setMethod, name, caseSensitive, useTypeArguments))
						result.Add(setMethod);
				}
			}

			return result;
		}

		/// <summary>
		/// Collects members by name. A member whose own name matches is added and its accessors and
		/// implicit elements are not examined. Otherwise the matching get/set accessors of indexed
		/// properties and the matching implicit elements of events are added.
		/// </summary>
		private IElementCollection FindMembersOrGetSetMethods(IEnumerable<IElement> members, 
			string name, bool caseSensitive, bool useTypeArguments)
		{
			if (members == null || string.IsNullOrEmpty(name))
				return null;

			IElementCollection result = new IElementCollection();
			foreach (IMemberElement member in members)
			{
				if (LiteModelUtils.NamesMatch(member, name, caseSensitive, useTypeArguments))
				{
					result.Add(member);
					continue;
				}

				IPropertyElement property = member as IPropertyElement;
				if (property != null && property.IsIndexed)
				{
					IMethodElement getMethod = property.GetMethod;
					if (getMethod != null && LiteModelUtils.NamesMatch(getMethod, name, caseSensitive, useTypeArguments))
						result.Add(getMethod);

					IMethodElement setMethod = property.SetMethod;
					if (setMethod != null && LiteModelUtils.NamesMatch(setMethod, name, caseSensitive, useTypeArguments))
						result.Add(setMethod);
				}

				IEventElement eventElement = member as IEventElement;
				if (eventElement != null && eventElement.ImplicitElements != null)
				{
					foreach (IElement implicitElement in eventElement.ImplicitElements)
					{
						if (LiteModelUtils.NamesMatch(implicitElement, name, caseSensitive, useTypeArguments))
							result.Add(implicitElement);
					}
				}
			}

			return result;
		}

		/// <summary>
		/// Returns null for a null type or a type with no members, before any name check.
		/// </summary>
		private IElementCollection FindMembersOrGetSetMethods(ITypeElement element, string name, bool caseSensitive, bool useTypeArguments)
		{
			if (element == null)
				return null;

			IMemberElementCollection members = element.Members;
			if (members == null || members.Count == 0)
				return null;

			return FindMembersOrGetSetMethods(members.GetEnumerable(), name, caseSensitive, useTypeArguments);
		}

		private IElementCollection FindMembers(IElement element, IExpression expr, IExpressionCollection arguments, string name, bool resolveMethodGroup)
		{
			return FindMembers(element, expr, arguments, name, true, resolveMethodGroup);
		}

		/// <summary>
		/// Finds members of element named name and narrows them for expr. Type arguments take part
		/// in name matching only when the name contains a generic separator. A non-type element
		/// yields null members, which the filters below pass through.
		/// </summary>
		private IElementCollection FindMembers(IElement element, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup)
		{
			ITypeElement typeElement = element as ITypeElement;
			bool useTypeArguments = LiteModelUtils.HasGenericNameSeparator(name);
			bool caseSensitive = IsLanguageCaseSensitive(expr);

			IElementCollection members = FindMembersOrGetSetMethods(typeElement, name, caseSensitive, useTypeArguments);

			return ActivateAndFilterByArguments(members, expr, arguments, filterByArguments, resolveMethodGroup);
		}

		/// <summary>
		/// Arity filtering runs before activation, and activation runs before parameter filtering.
		/// FilterMembersByParameters skips generic members that are still unactivated, so reversing
		/// the last two steps would drop them.
		/// </summary>
		private IElementCollection ActivateAndFilterByArguments(IElementCollection members, IExpression expr, IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup)
		{
			IElementCollection activatedMembers = FilterGenericTypesByTypeParameterCounts(members, expr);
			activatedMembers = GenericElementActivator.ActivateGenericElements(this, activatedMembers, expr, arguments);
			return FilterMembersByParameters(activatedMembers, expr, arguments, filterByArguments, resolveMethodGroup);
		}

		/// <summary>
		/// Matches generic arity to the expression. For List&lt;int&gt; (generic, one argument),
		/// only generic elements with exactly one type parameter remain. For a plain List, generic
		/// types are dropped, while other generic elements, such as generic methods, are kept.
		/// </summary>
		private IElementCollection FilterGenericTypesByTypeParameterCounts(IElementCollection members, IExpression expr)
		{
			if (members == null || expr == null)
				return members;

			IGenericExpression genericExpr = expr as IGenericExpression;
			if (genericExpr == null)
				return members;

			bool isGeneric = genericExpr.IsGeneric;
			// A missing type argument list counts as zero arguments.
			int typeArgumentCount = genericExpr.TypeArguments == null ? 0 : genericExpr.TypeArguments.Count;
			IElementCollection result = new IElementCollection();
			foreach (IElement element in members)
			{
				if (isGeneric)
				{
					IGenericElement genericElement = element as IGenericElement;
					if (genericElement == null || genericElement.IsGeneric == false)
						continue;

					int typeParameterCount = genericElement.TypeParameters == null ? 0 : genericElement.TypeParameters.Count;
					if (typeArgumentCount != typeParameterCount)
						continue;
				}
				else
				{
					ITypeElement typeElement = element as ITypeElement;
					if (typeElement != null && typeElement.IsGeneric == true)
						continue;
				}

				result.Add(element);
			}

			return result;
		}

		/// <summary>
		/// Decides whether a member's value can be called like a delegate. Events and parameterless
		/// properties qualify, and so do members without parameters, such as fields. Methods and
		/// indexed properties do not.
		/// </summary>
		private bool CanUseMemberAsDelegateCall(IElement member)
		{
			if (member == null)
				return false;

			if (member is IWithParameters)
			{
				if (member is IEventElement)
					return true;

				IPropertyElement aProperty = member as IPropertyElement;
				if (aProperty != null)
				{
					if (aProperty.Parameters == null || aProperty.Parameters.Count == 0)
						return true;
				}

				return false;
			}

			return true;
		}

		/// <summary>
		/// Tells whether member can be used without any arguments. Members without parameters
		/// qualify, and so does a single params array. An extension method whose only parameter is
		/// supplied by the receiver qualifies when the expression can be an extension call.
		/// Otherwise every parameter must be optional: Foo(int a = 1) passes, Foo(int a) fails.
		/// </summary>
		private bool CanUseMemberLessParameters(IExpression expression, IElement member)
		{
			if (expression == null || member == null)
				return false;

			IWithParameters withParameters = member as IWithParameters;
			if (withParameters == null)
				return true;

			IParameterElementCollection parameters = withParameters.Parameters;
			if (parameters == null || parameters.Count == 0)
				return true;

			if (parameters.Count == 1)
			{
				IParameterElement singleParameter = parameters[0];
				if (singleParameter.IsParamArray)
					return true;

				IMethodElement method = member as IMethodElement;
				if (method != null && method.IsExtensionMethod(this))
					if (ArgumentsHelper.CanBeExtensionMethodCall(this, expression))
						return true;
			}

			foreach (IParameterElement parameter in parameters)
				if (parameter != null && !parameter.IsOptional)
					return false;

			return true;
		}

		/// <summary>
		/// Keeps only the members that CanUseMemberLessParameters accepts for the expression; an
		/// empty or null input is returned unchanged.
		/// </summary>
		private IElementCollection FilterMembersWhichCanUseLessParameters(IExpression expression, IElementCollection members)
		{
			if (members == null || members.Count == 0 || expression == null)
				return members;

			IElementCollection result = new IElementCollection();
			foreach (IElement member in members)
			{
				if (CanUseMemberLessParameters(expression, member))
					result.Add(member);
			}

			return result;
		}
		/// <summary>
		/// Narrows members by the call shape of expr. Full argument matching runs only when expr is
		/// a method reference, object creation or short initializer that also has an argument list.
		/// Otherwise explicit implementers, non-group references and method groups are handled
		/// first; a method group with arguments still falls through to argument matching.
		/// </summary>
		private IElementCollection FilterMembersByParameters(IElementCollection members, IExpression expr, 
			IExpressionCollection arguments, bool filterByArguments,
			bool resolveMethodGroup)
		{
			if (members == null || members.Count == 0 || expr == null)
                return members;

            bool hasArgumentList = expr.Parent is IWithArguments || expr is IWithArguments;
            bool hasArguments = expr is IMethodReferenceExpression || expr is IObjectCreationExpression || expr is IShortInitializeExpression;
			if (!hasArguments || !hasArgumentList)
			{
				if (LiteModelUtils.IsExplicitImplementer(expr))
					return FilterExplicitDeclarationsIfNeeded(members, expr);

	            IExpression methodGroup = LiteModelUtils.GetMethodGroupReference(expr);
			    if (methodGroup == null)
			    {
			        // A plain reference with no argument list must be callable without arguments
			        // when filtering is requested.
			        if (filterByArguments)
			            members = FilterMembersWhichCanUseLessParameters(expr, members);

			        // In languages that allow calls without parentheses, methods stay as
			        // candidates. Only generic members that have not been activated are removed.
			        if (ParserServices.SupportsParenslessCalls(expr))
				    {
				        IElementCollection result = new IElementCollection();
				        for (int i = 0; i < members.Count; i++)
				        {
				            IElement member = members[i];
				            IGenericElement genericMember = member as IGenericElement;
				            if (genericMember == null || genericMember.IsGeneric == false || genericMember.IsActivatedGeneric)
				                result.Add(member);
				        }

				        return result;
				    }
				    
				    // Elsewhere, a bare reference cannot be a method call, so methods are removed
				    // by inverting MethodFilter.
				    return new InversionFilter(new MethodFilter()).Apply(members);
				}
			    
			    if (!IsMethodGroup(members))
			        return members;

			    // For a method group without arguments, the result depends on the flags: filtering
			    // by context when resolveMethodGroup is true, all members when filterByArguments
			    // is false, and null otherwise.
			    if (arguments == null)
			    {
			        if (resolveMethodGroup)
			            return MemberWithParametersSearcher.FilterByContext(this, expr, members);
			        else if (filterByArguments == false)
			            return members;
			        else
			            return null;
			    }
			}

		    IElementCollection matchedMembers = new IElementCollection();
		    // The filter session is closed in the finally block, so an exception during matching
		    // cannot leave it started.
		    bool startedMembersFilter = StartMembersFilter();
		    try
		    {
		        MemberWithParametersFilter memberFilter = new MemberWithParametersFilter(this, arguments, true);
		        // The filter's handling of unresolved arguments is the negation of
		        // filterByArguments.
		        memberFilter.ArgumentCanBeUnresolved = !filterByArguments;

		        IElementCollection withoutUnresolvedArguments = new IElementCollection();

				foreach (IElement member in members)
				{
					if (member == null)
						continue;
					
					IGenericElement genericElement = member as IGenericElement;
					// Generic members that have not been activated are skipped, because their
					// parameter types are still open.
					if (genericElement != null && genericElement.IsGeneric && genericElement.IsActivatedGeneric == false)
						continue;

					IHasType param = member as IHasType;
					if (param == null || param.Type == null)
					{
						withoutUnresolvedArguments.Add(member);
						continue;
					}
					
					IElement memberType = ResolveType(param.Type);
                    // A member whose type is dynamic and that can be called like a delegate
                    // matches without checking arguments. A delegate-typed member must also have
                    // its delegate accept the arguments. Every other member goes to the ordinary
                    // parameter filter below.
                    if ((memberType is IDynamicTypeElement && CanUseMemberAsDelegateCall(member)) ||						
						(memberType is IDelegateElement && CanUseMemberAsDelegateCall(member) && memberFilter.Apply(memberType)))
                    {
						matchedMembers.Add(member);
                    }
					else
						withoutUnresolvedArguments.Add(member);
		        }

				IElementCollection filteredMembers = memberFilter.Apply(withoutUnresolvedArguments);
				if (filteredMembers != null && filteredMembers.Count > 0)
				{
					// If any argument is dynamic, the parameter matches are replaced by the single
					// shared dynamic type element.
					if (memberFilter.ArgumentsContainsDynamicExpression())
						matchedMembers.Add(DynamicTypeElement);
					else
						matchedMembers.AddRange(filteredMembers);
				}

				// In Visual Basic, members whose types have indexers that accept the arguments are
				// also added.
				if (IsInVisualBasic(expr))
				{
                    IElementCollection indexerMembers = FilterMembersWithIndexersType(expr, members, arguments);
                    if (indexerMembers != null && indexerMembers.Count > 0)
                        matchedMembers.AddRange(indexerMembers);
                }
			}
			finally
			{
				StopMembersFilter(startedMembersFilter);
			}
            
            return matchedMembers;
        }
		
        /// <summary>
        /// Finds constant, static or type members named name, first without the non-private flag
        /// and then with it when nothing was found. In Visual Basic, types are dropped when the
        /// expression is the operand of an AddressOf. The remaining candidates are activated for
        /// expr.
        /// </summary>
        private IElementCollection FindConstStaticMembersOrTypes(ITypeElement type, IExpression expr, string name)
        {
            if (type == null || expr == null || string.IsNullOrEmpty(name))
                return null;

            ConstStaticMembersOrTypesFilter filter = new ConstStaticMembersOrTypesFilter();
            IMemberElementCollection members = LiteModelUtils.FindMembers(this, type, name, filter, false);
			if (members == null || members.Count == 0)
            {
				filter.NonPrivate = true;
				members = LiteModelUtils.FindMembers(this, type, name, filter, true);
			}

            IElementCollection clearedElements = new IElementCollection();
			foreach (IElement item in members)
			{
				if (item is ITypeElement && expr.Parent is IAddressOfExpression && IsInVisualBasic(expr))
					continue;

				clearedElements.Add(item);
            }
            
            return GenericElementActivator.ActivateGenericElements(this, clearedElements, expr);
		}
		#endregion FindMembers

		#region FindNonPrivateMembers
		/// <summary>
		/// Checks the project's assembly name against the friend list without regard to case, so
		/// "MyLib" matches "mylib". An unnamed project is never a friend.
		/// </summary>
		private static bool IsFriendProject(string[] friendAssemblies, IProjectElement project)
		{
			if (friendAssemblies == null || friendAssemblies.Length == 0 || project == null)
				return false;

			string projectAssemblyName = project.AssemblyName;
			if (string.IsNullOrEmpty(projectAssemblyName))
				return false;

			for (int i = 0; i < friendAssemblies.Length; i++)
				if (string.Compare(projectAssemblyName, friendAssemblies[i], true) == 0)
					return true;

			return false;
		}

		/// <summary>
		/// A project always sees its own internals; another project sees them only when it is on
		/// the friend list of active.
		/// </summary>
		private static bool InternalsAreVisibleToProject(IProjectElement active, IProjectElement project)
		{
			if (active == null || project == null)
				return false;

			if (active == project)
				return true;

			string[] friendAssemblyNames = active.FriendAssemblyNames;
			return IsFriendProject(friendAssemblyNames, project);
		}

		/// <summary>
		/// For source elements, the friend list of the element's own project decides. For elements
		/// loaded from referenced assemblies, the friend names of the assembly model decide.
		/// </summary>
		private static bool InternalsAreVisibleToProject(IElement element, IProjectElement project)
		{
			if (element == null || project == null)
				return false;

			if (element.InReferencedAssembly == false)                 
				return InternalsAreVisibleToProject(element.Project, project);

			IAssemblyModel assembly = element.AssemblyModel;
			if (assembly == null)
				return false;

			string[] friendAssemblyNames = assembly.FriendAssemblyNames;
			return IsFriendProject(friendAssemblyNames, project);
		}

		/// <summary>
		/// Builds the set of visibilities to reject for element as seen from expr. For expr in an
		/// unrelated type of a non-friend assembly, Private, Protected, ProtectedInternal and
		/// Internal are rejected. For an unrelated type in the same project, only Private and
		/// Protected are rejected. For a derived type, only Private is rejected.
		/// </summary>
		private IElementFilter GetMemberVisibilityFilter(IElement element, IExpression expr)
		{			
			List<MemberVisibility> availableVisibilities = new List<MemberVisibility>();
			availableVisibilities.Add(MemberVisibility.Private);

			bool inSameTypeOrDerived = false;
			bool internalsAreVisible = true;

			IWithSource withSource = expr as IWithSource;
			// A base.Member access is treated as coming from a derived type without checking the
			// type hierarchy.
			if (withSource != null && withSource.Source is IBaseReferenceExpression)
				inSameTypeOrDerived = true;
			else
			{
				ITypeElement parentType = GetParentType(expr);
				// Walking up through enclosing types lets code in a nested type of a derived class
				// count as derived.
				while (parentType != null)
				{
						if (TypeComparer.TypesAreEqual(this, parentType, element) || TypeComparer.TypeIsDerivedFrom(this, parentType, element))
					    inSameTypeOrDerived = true;

					parentType = GetParentType(parentType);
				}
			}

			if (expr == null || InternalsAreVisibleToProject(element, expr.Project) == false)
				internalsAreVisible = false;

			if (inSameTypeOrDerived == false)
				availableVisibilities.Add(MemberVisibility.Protected);

			// ProtectedInternal is hidden only when both tests fail; a derived type in another
			// assembly without friend access therefore still sees it.
			if (inSameTypeOrDerived == false && internalsAreVisible == false)
				availableVisibilities.Add(MemberVisibility.ProtectedInternal);

			if (inSameTypeOrDerived == false && internalsAreVisible == false)
				availableVisibilities.Add(MemberVisibility.Internal);

			// The visibilities collected here are the ones to reject, so the filter is wrapped in
			// an InversionFilter to keep everything else; Private is always in the list and so is
			// always rejected.
			MemberVisibilityFilter inversionFilter = new MemberVisibilityFilter(availableVisibilities);
			return new InversionFilter(inversionFilter);
		}

		/// <summary>
		/// Returns the members of a type that the filter lets through; a non-type element yields
		/// null.
		/// </summary>
		private IElementCollection GetVisibleMembers(IElement element, IElementFilter filter)
		{
			ITypeElement typeElement = element as ITypeElement;
			if (typeElement == null)
				return null;

			IMemberElementCollection members = typeElement.Members;
			return ElementCollector.Filter(members, filter);
		}

		/// <summary>
		/// Finds members of type that expr may access. Name matches are activated, generic
		/// constructors are filtered, and the candidates are filtered by parameters. If no name
		/// matches, the matching get/set accessors of indexed properties are returned after
		/// activation.
		/// </summary>
		private IElementCollection FindNonPrivateMembers(IElement type, IExpression expr,
			IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup)
		{
			if (type == null || name == null || name == String.Empty)
				return null;

			IElementCollection elements = GetElementDeclarations(type);
			if (elements == null)
				return null;

			bool caseSensitive = IsLanguageCaseSensitive(expr);
			IElementFilter visibilityFilter = GetMemberVisibilityFilter(type, expr);

			for (int i = 0; i < elements.Count; i++)
			{           
				bool useTypeArguments = LiteModelUtils.HasGenericNameSeparator(name);
				IElementCollection visibleMembers = GetVisibleMembers(type, visibilityFilter);

				IElementCollection result = LiteModelUtils.FindElements(visibleMembers, name, caseSensitive, useTypeArguments);
				if (result != null && result.Count > 0)
				{
					result = GenericElementActivator.ActivateGenericElements(this, result, expr);
					result = FilterGenericConstructors(result, expr);
					result = FilterMembersByParameters(result, expr, arguments, filterByArguments, resolveMethodGroup);
					return result;
				}

				if (visibleMembers != null && visibleMembers.Count > 0)
				{
					result = FindGetSetMethods(visibleMembers.GetEnumerable(), name, caseSensitive, useTypeArguments);
					if (result != null && result.Count > 0)
						return GenericElementActivator.ActivateGenericElements(this, result, expr);
				}
			}

			return null;
		}

		/// <summary>
		/// Keeps constructors only when the generic-ness of their type matches the reference. A
		/// generic reference such as Foo&lt;int&gt; drops the constructors of a non-generic Foo,
		/// and the reverse also holds. Non-constructors pass unchanged, and a non-reference
		/// expression returns members as given.
		/// </summary>
		private IElementCollection FilterGenericConstructors(IElementCollection members, IExpression expr)
		{
			IElementReferenceExpression elementRef = expr as IElementReferenceExpression;
			if (members == null || elementRef == null)
				return members;

			IElementCollection result = new IElementCollection();

			foreach (IElement element in members)
			{
				IMethodElement method = element as IMethodElement;
				if (method != null && method.IsConstructor)
				{
					ITypeElement parentType = method.ParentType;
					if (parentType != null && parentType.IsGeneric != elementRef.IsGeneric)
						continue;
				}

				result.Add(element);
			}

			return result;
		}
		#endregion FindNonPrivateMembers
    }
    #endregion SourceTreeResolver Class
}
