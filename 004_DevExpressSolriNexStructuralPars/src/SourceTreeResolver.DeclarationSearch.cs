/*
 * Resolves a name used at a point in source code to the declarations it refers to, by trying a
 * fixed sequence of scopes and stopping at the first that yields a result. SearchForDeclarations
 * is the central chain. It checks type, alias and namespace lookups for file-level elements,
 * this/base references, locals, named attribute arguments, using declarations, type parameters,
 * master-page declarations, members of the enclosing type and its bases, namespace members, module
 * members, included files, file-level usings and finally query translations. FindDeclarations runs
 * that chain under a lock on the resolver. With no expression it consults a declarations cache.
 * With an expression and no result it may synthesize a late-bound local variable declaration when
 * options allow. The remaining methods are scope-specific lookups that feed the chain. The
 * named-argument lookup memoizes its results in a hashtable kept on the resolver.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.Specialized;
using DevExpress.SolriNex.Common;
using DevExpress.ZenmeRix.AssemblyResolver;
using DevExpress.ZenmeRix.Parser;
using String = System.String;
using DevExpress.ZenmeRix;
using DevExpress.ZenmeRix.MetaData;
using static DevExpress.SolriNex.StructuralParser.ElementFilters;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
    public partial class SourceTreeResolver : ISourceTreeResolver {

        #region FindInReferencedToThisAssemblyNamespaces

        /// <summary>
        /// Resolves the references to namespaces that this project references.
        /// </summary>
        /// <param name="start">Expression element.</param>
        /// <param name="name">Type name.</param>
        /// <returns>Map expression to namespace/type in referenced to this project files.</returns>
        private IElement FindInReferencedToThisAssemblyNamespaces(IElement start, string name) {
            // A missing start element or an empty name ends the search with no match.
            if (start == null || name == null || name == string.Empty)
                return null;
            // Without a file there is no project context to search, so nothing can be resolved.
            if (start.Files == null || start.Files.Count == 0)
                return null;
            IProjectElement project = GetProject(start);
            if (project == null)
                return null;
            // Both flags come from the start element's language context and are passed unchanged
            // to FindInReferencedNamespaces.
            bool skipNamespaces = CheckSkipNamespaces(start);
            bool caseSensitive = IsLanguageCaseSensitive(start);
            StringCollection projectImportedNamespaces = project.ImportedNamespaces;
            StringCollection allUniqueProjectNamespaces = new StringCollection();
            // Builds a de-duplicated list of the project's imported namespaces that resolve to a
            // namespace element in this project; names that resolve to nothing or to a
            // non-namespace element are dropped. Example: imports "A", "A", "B.C" where "B.C"
            // resolves to a type give the list ["A"].
            foreach (string namespaceName in projectImportedNamespaces) {
                INamespaceElement namespaceInProject = project.FindElementByFullName(namespaceName) as INamespaceElement;
                if ((namespaceInProject != null) && (!allUniqueProjectNamespaces.Contains(namespaceName)))
                    allUniqueProjectNamespaces.Add(namespaceName);
            }
            IElement result = FindInReferencedNamespaces(project, start, allUniqueProjectNamespaces, name, caseSensitive, skipNamespaces, false);
            return result;
        }
        #endregion

        #region FindAliasOrTypeOrNamespace
        /// <summary>
        /// Requests a single result (breakOnFirstFound is true) and returns the first element, or
        /// null when the collection is null or empty.
        /// </summary>
        private IElement FindAliasOrTypeOrNamespace(IElement start, string name) {
            IElementCollection res = FindAliasesOrTypesOrNamespaces(start, name, true);
            if (res != null && res.Count > 0)
                return res[0];
            return null;
        }
        /// <summary>
        /// Returns null, not an empty collection, when a built-in type name cannot be found by its
        /// full name; when the alias and type/namespace lookups find nothing it returns an empty
        /// collection instead.
        /// </summary>
        private IElementCollection FindAliasesOrTypesOrNamespaces(IElement start, string name, bool breakOnFirstFound) {
            IElementCollection result = new IElementCollection();

            IElement element = null;
            IProjectElement project = GetProject(start);
            // A built-in type keyword is first mapped to its full type name, and this branch never
            // falls through to the alias lookup: the result is either the full-name element or
            // null.
            if ((project != null) && project.IsBuiltInType(start, name)) {
                name = project.GetFullTypeName(start, name);
                element = FindElementByFullName(start, name);
                if (element != null) {
                    result.Add(element);
                    return result;
                } else
                    return null;
            }

            // An alias takes precedence over types and namespaces of the same name, and only the
            // alias is returned.
            element = FindAlias(start, name);
            if (element != null) {
                result.Add(element);
                return result;
            }

            // breakOnFirstFound is passed through, so the type/namespace lookup may stop after its
            // first match.
            IElementCollection afind = FindTypesOrNamespaces(start, name, breakOnFirstFound);
            if (afind != null)
                result.AddRange(afind);

            return result;
        }
        #endregion

        #region FindAllMembersExceptConstructors
        /// <summary>
        /// Runs the general member search with no arguments (so no argument filtering and with
        /// method groups resolved), then keeps every element the inverted constructor filter
        /// accepts, which drops constructors.
        /// </summary>
        private IElementCollection FindAllMembersExceptConstructors(IElement start, IExpression expr, string name) {
            IElementCollection collection = FindAllMembers(start, expr, null, name);
            InversionFilter filter = new InversionFilter(new ConstructorFilter());
            IElementCollection result = ElementCollector.CollectElements(collection, filter);
            return result;
        }
        #endregion

        #region FindMembersInImportedTypes

        /// <summary>
        /// Finds members in imported types.
        /// </summary>
        /// <param name="start">Element that members should be searched for.</param>
        /// <param name="expr">Expression for searched element.</param>
        /// <param name="arguments">Contextual expressions.</param>
        /// <param name="name">Member name.</param>
        /// <param name="resolveMethodGroup">
        /// Resolve method group expression to method element. It is equal to false 
        /// during Go To Definitino operation, all other time expression resolves to
        /// the method itself.
        /// </param>
        /// <returns>IElementCollection of found members.</returns>
        private IElementCollection FindMembersInImportedTypes(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool resolveMethodGroup) {
            // A null result means there was no usable context; an empty collection means the
            // context was valid but nothing matched.
            if (start == null || name == null || name == string.Empty)
                return null;
            // GetProject is called before the file check, so it also runs for starts that have no
            // files.
            IProjectElement project = GetProject(start);
            if (start.Files == null || start.Files.Count == 0)
                return null;
            // Only the imports of the start element's first file are considered.
            ISourceFile file = start.Files[0];
            if (project == null)
                return null;
            // A null or empty import list yields the shared empty collection rather than null.
            StringCollection importedNamespaces = GetFileImportedNamespaces(project, file);
            if (importedNamespaces == null || importedNamespaces.Count == 0)
                return IElementCollection.Empty;
            bool caseSensitive = IsLanguageCaseSensitive(start);
            // Imports are tried in their listed order. Only imports that resolve to a type element
            // are searched for members; namespace imports are skipped here. The first type with
            // any matching member wins.
            for (int i = 0, count = importedNamespaces.Count; i < count; i++) {
                string importedTypeName = importedNamespaces[i];
                IElement importedType = FindElementByFullName(project, importedTypeName, caseSensitive);
                if (importedType is ITypeElement) {
                    IElementCollection attributes = FindMembers(importedType, expr, arguments, name, resolveMethodGroup);
                    if (attributes != null && attributes.Count > 0)
                        return attributes;
                }
            }
            return IElementCollection.Empty;
        }
        #endregion

        #region FindModuleMembersInReferencedNamespaces

        /// <summary>
        /// Finds module members in referenced namespaces.
        /// </summary>
        /// <param name="start">Element that class members should be searched for.</param>
        /// <param name="name">Class name.</param>
        /// <returns>IElementCollection of found members.</returns>
        private IElementCollection FindModuleMembersInReferencedNamespaces(IElement start, string name) {
            if (start == null || name == null || name == string.Empty)
                return null;
            IProjectElement project = GetProject(start);
            if (start.Files == null || start.Files.Count == 0)
                return null;
            ISourceFile file = start.Files[0];
            if (project == null)
                return null;
            StringCollection importedNamespaces = GetFileImportedNamespaces(project, file);
            if (importedNamespaces == null || importedNamespaces.Count == 0)
                return IElementCollection.Empty;
            bool caseSensitive = IsLanguageCaseSensitive(start);
            // Imports are scanned from last to first, so when two imported namespaces both contain
            // a matching module member the later import wins. Example: imports [N1, N2] with
            // matches in both return the members from N2.
            for (int i = importedNamespaces.Count - 1; i >= 0; i--) {
                string importedNamespaceName = importedNamespaces[i];
                IElement importedNamespace = FindElementByFullName(project, importedNamespaceName, caseSensitive);
                if (importedNamespace != null) {
                    IElementCollection attributes = null;
                    if (importedNamespace is INamespaceElement) {
                        // The visibility filter uses the start element as an expression; when
                        // start is not an expression, null is passed.
                        IElementFilter visibilityFilter = GetMemberVisibilityFilter(importedNamespace, start as IExpression);
                        attributes = FindModuleMembers(importedNamespace, name, caseSensitive, visibilityFilter);
                    }
                    // An import that resolves to something other than a namespace leaves
                    // attributes null, so the loop moves on to the next import.
                    if (attributes != null && attributes.Count > 0)
                        return attributes;
                }
            }
            return IElementCollection.Empty;
        }
        #endregion

        #region FindAllMembers

        /// <summary>
        /// Finds all members definitions for an expression in the context of the specific element.
        /// </summary>
        /// <param name="start">Element that members should be searched for.</param>
        /// <param name="expr">Expression that contains Source to type.</param>
        /// <param name="arguments">Contextual expressions.</param>
        /// <param name="name">Method name.</param>
        /// <returns>IElementCollection of found members.</returns>
        private IElementCollection FindAllMembers(IElement start, IExpression expr, IExpressionCollection arguments, string name) {
            // Default overload: arguments are not used to filter candidates, and method groups are
            // resolved to the method itself.
            return FindAllMembers(start, expr, arguments, name, false, true);
        }

        /// <summary>
        /// True when expr is the parent member's name qualifier or lies inside it.
        /// CanSearchModuleMembers uses this to keep module-member lookup away from qualifier names.
        /// </summary>
        private bool IsInsideNameQualifier(IExpression expr) {
            if (expr == null)
                return false;
            IMemberElement parentMember = expr.ParentMember;
            if (parentMember == null)
                return false;
            IExpression nameQualifier = parentMember.NameQualifier;
            if (nameQualifier == null)
                return false;
            return (expr == nameQualifier) || expr.IsParentedBy(nameQualifier);
        }

        /// <summary>
        /// Search order is the current type, then its inheritance hierarchy, then outer types; the
        /// first non-empty result wins. The outer-type step ignores the arguments and both flags.
        /// </summary>
        private IElementCollection FindAllMembers(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup) {
            if (start == null || name == null || name == string.Empty)
                return null;

            // The empty collection created here is replaced immediately by the first lookup's
            // result.
            IElementCollection members = new IElementCollection();
            members = FindMembersInTheCurrentType(start, expr, arguments, name, filterByArguments, resolveMethodGroup);
            if ((members != null) && (members.Count != 0))
                return members;

            members = FindMembersInHierarchy(start, expr, arguments, name, filterByArguments, resolveMethodGroup);
            if ((members != null) && (members.Count != 0))
                return members;

            members = FindMembersInOuterTypes(start, expr, name);
            if ((members != null) && (members.Count != 0))
                return members;
            // Whatever the outer-type lookup returned is passed back, which may be null or an
            // empty collection.
            return members;
        }
        #endregion

        #region FindInsideIncludedFiles

        /// <summary>
        /// A found element is passed through generic activation against expr, so a generic
        /// declaration is returned in the form the expression uses.
        /// </summary>
        private IElement FindInsideIncludedFiles(IElement start, IExpression expr, string name) {
            IElement element = FindInsideIncludedFiles(start, name);
            if (element != null)
                return GenericElementActivator.ActivateGenericElementIfNeeded(this, element, expr);
            return null;
        }

        private IElement FindInsideIncludedFiles(IElement start, string name) {
            if ((start == null) || (name == null) || (name == String.Empty))
                return null;
            IProjectElement project = GetProject(start);
            // For C++ code that has no owning project, the active project is used instead.
            if ((project == null) && ParserServices.IsInCPlusPlus(start))
                project = SourceModelService.ActiveProject;
            if (project == null)
                return null;
            // With no file on the start element, included files are searched under an empty file
            // name.
            if ((start.Files == null) || (start.Files.Count == 0))
                return project.FindElementInsideIncludes(String.Empty, name);
            ISourceFile file = start.Files[0];
            return project.FindElementInsideIncludes(file.Name, name);
        }
        #endregion

        /// <summary>
        /// A member counts here when its name is a qualified name in the member's own language.
        /// FindIndexer uses this to skip indexers declared with qualified names.
        /// </summary>
        private bool IsInterfaceMember(IMemberElement member) {
            if (member == null)
                return false;
            string memberName = member.Name;
            if (memberName == null || memberName.Length == 0)
                return false;
            string langID = LanguageService.GetLanguageID(member);
            return LanguageService.IsQualifiedName(memberName, langID);
        }
        #region FindIndexerInCurrentType

        /// <summary>
        /// Finds indexer elements the current type.
        /// </summary>
        /// <param name="start">Start point.</param>
        /// <param name="type">Type that we look indexer in.</param>
        /// <param name="arguments">Indexer arguments.</param>
        /// <returns>Found indexer element.</returns>
        private IElement FindIndexerInCurrentType(IElement start, ITypeElement type, IExpressionCollection arguments) {
            // Null arguments mean there is no indexer call to match, so nothing is resolved.
            if ((type == null) || (type.Members == null) || (arguments == null))
                return null;

            // The members are copied so that the filtering below never changes type.Members.
            IElementCollection members = new IElementCollection();
            members.AddRange(type.Members);
            // Private indexers stay candidates only when IsParentOrOuterType accepts the
            // start/type pair; otherwise only non-private members remain.
            if (!IsParentOrOuterType(start, type))
                members = ElementFilters.NonPrivateMember.Apply(members);
            // Filters by arguments with overload resolution on. FindIndexer then takes the first
            // survivor whose parameter count and directions fit.
            members = FilterIndexers(members, arguments, true, false);
            return FindIndexer(members, arguments);
        }

        private IElementCollection FilterIndexers(IElementCollection members, IExpressionCollection arguments, bool filterByArguments, bool skipOverloadResolution) {
            if (members == null)
                return null;
            IElementCollection filteredCollection = new IElementCollection();
            foreach (IElement element in members) {
                IPropertyElement property = element as IPropertyElement;
                // Keeps every indexed property except those that are both private and explicit
                // interface members.
                if (property != null && property.IsIndexed) {
                    if (property.Visibility != MemberVisibility.Private || !property.IsExplicitInterfaceMember)
                        filteredCollection.Add(property);
                }
            }
            if (filteredCollection.Count == 0)
                return filteredCollection;
            if (filterByArguments) {
                // StartMembersFilter and StopMembersFilter bracket the filtering. The previous
                // status is restored in the finally block even if Apply throws, so an outer
                // filtering pass keeps its state.
                bool prevStatus = StartMembersFilter();
                try {
                    MemberWithParametersFilter filter = new MemberWithParametersFilter(this, arguments, true) {
                        SkipOverloadResolution = skipOverloadResolution,
                    };
                    filteredCollection = filter.Apply(filteredCollection);
                }
                finally {
                    StopMembersFilter(prevStatus);
                }
            }
            return filteredCollection;
        }

        private IElement FindIndexer(ICollection members, IExpressionCollection arguments) {
            if (arguments == null)
                return null;
            if (members == null || members.Count == 0)
                return null;
            // Returns the first indexed property whose name is not qualified and whose parameters
            // match the arguments by count and direction. When several qualify, the collection
            // order decides which one is returned.
            ParamsCountAndDirectionFilter filter = new ParamsCountAndDirectionFilter(arguments);
            foreach (object item in members) {
                IPropertyElement property = item as IPropertyElement;
                if (property != null && property.IsIndexed && !IsInterfaceMember(property) && filter.Apply(property))
                    return property;
            }
            return null;
        }
        #endregion

        #region FindIndexerInHierarchy

        /// <summary>
        /// Finds an indexer in the current type and parent types.
        /// </summary>		
        /// <param name="type">Element that we look indexer in.</param>
        /// <param name="arguments">Indexer arguments.</param>
        /// <returns>Found indexer element.</returns>
        private IElement FindIndexerInHierarchy(IElement type, IExpressionCollection arguments) {
            if ((type == null) || (arguments == null))
                return null;
            // Begins from the type that contains the given element (or the element itself when it
            // is a type). It then tries each base type in the order ResolveAllBaseTypes returns
            // them and stops at the first indexer found.
            ITypeElement parentOrCurrentType = GetParentOrCurrentType(type);
            ITypeElement[] baseTypes = ResolveAllBaseTypes(parentOrCurrentType);
            if ((baseTypes == null) || (baseTypes.Length == 0))
                return null;
            foreach (ITypeElement baseType in baseTypes) {
                // No start element is passed, so visibility of private indexers in a base type
                // depends on how IsParentOrOuterType treats a null start.
                IElement found = FindIndexerInCurrentType(null, baseType, arguments);
                if (found != null)
                    return found;
            }
            return null;
        }

        #endregion

        #region FindDeclarationsForTypeReference

        /// <summary>
        /// Finds declaration for the type reference.
        /// </summary>
        /// <param name="start">Type that references starts from.</param>
        /// <param name="name">Type name.</param>
        private IElementCollection FindDeclarationsForTypeReference(IElement start, string name) {
            // Type parameters take precedence over aliases, types and namespaces with the same
            // name. When nothing matches, an empty collection is returned, never null.
            IElementCollection result = new IElementCollection();
            IElement element = null;
            element = FindTypeParameter(start, name);
            if (element != null) {
                result.Add(element);
                return result;
            }
            element = FindAliasOrTypeOrNamespace(start, name);
            if (element != null) {
                result.Add(element);
                return result;
            }
            return result;
        }
        #endregion

        #region FindMasterDeclaration
        /// <summary>
        /// Resolves a name against the master page. This happens only when expr sits directly under
        /// a field element that has a NodeLink, the file has a page directive with a MasterPageFile
        /// attribute, and the project can supply a snapshot of that master file.
        /// </summary>
        private IElement FindMasterDeclaration(IExpression expr, string name) {
            if (expr == null || name == null || name.Length == 0)
                return null;
            if (expr.Files == null || expr.Files.Count == 0)
                return null;
            // Only a SourceFile exposes the page directive search used below, so other file kinds
            // end the lookup.
            SourceFile file = expr.Files[0] as SourceFile;
            if (file == null)
                return null;
            IFieldElement parent = expr.Parent as IFieldElement;
            if (parent == null)
                return null;
            if (parent.NodeLink == null)
                return null;
            PageDirective page = file.FindChildByElementType(LanguageElementType.PageDirective) as PageDirective;
            if (page == null)
                return null;
            HtmlAttribute masterPageFile = page.Attributes["MasterPageFile"];
            if (masterPageFile == null)
                return null;
            string filePath = masterPageFile.Value;
            ProjectElement project = file.Project as ProjectElement;
            if (project == null)
                return null;
            // The attribute value is turned into a full path by the project before the file
            // snapshot is requested.
            filePath = project.GetFullPath(filePath);
            IElementCollection elements = project.SourceModel.GetFileSnapshotList(filePath);
            bool caseSensitive = IsLanguageCaseSensitive(expr);
            // Matching uses the case sensitivity of the expression's language.
            IElement result = LiteModelUtils.FindElement(elements, name, caseSensitive);
            if (result == null)
                return null;
            return result;
        }
        #endregion

        #region CanSearchMembers
        /// <summary>
        /// Decides whether member search may run for an expression in markup. It returns true
        /// outside aspx variables and HTML attributes, for variables that are not aspx tags or that
        /// run at server, and for attributes with no HTML element parent or whose element has a
        /// runat attribute with any value. Example: an attribute on an element without runat
        /// returns false.
        /// </summary>
        private bool CheckMemberSearchInTags(IExpression expr) {
            if (expr == null)
                return false;
            IElement element = GetParentAspxVariableOrHtmlAttribute(expr);
            if (element == null)
                return true;
            IBaseVariable variable = element as IBaseVariable;
            HtmlAttribute attrib = element as HtmlAttribute;
            if (variable == null && attrib == null)
                return true;
            if (variable != null && !variable.IsAspxTag)
                return true;
            if (variable != null && variable.IsRunAtServer)
                return true;
            if (attrib != null) {
                HtmlElement parent = attrib.Parent as HtmlElement;
                if (parent == null)
                    return true;
                if (parent.Attributes["runat"] != null)
                    return true;
            }
            return false;
        }

        /// <summary>
        /// Blocks member search for an expression that is, or lies inside, a primary or secondary
        /// ancestor reference of its enclosing type. This keeps a base-type name in the type header
        /// from being looked up among the members of the type being declared.
        /// </summary>
        private bool CanSearchMembers(IExpression expr) {
            if (expr == null)
                return false;
            if (!CheckMemberSearchInTags(expr))
                return false;
            ITypeElement type = expr.ParentType;
            if (type == null)
                return true;
            if (IsBaseTypeReference(type.PrimaryAncestor, expr))
                return false;
            ITypeReferenceExpressionCollection secondaryAncestors = type.SecondaryAncestors;
            if (secondaryAncestors != null) {
                // Here i holds the ancestor count and j is the loop index.
                for (int i = secondaryAncestors.Count, j = 0; j < i; j++) {
                    if (IsBaseTypeReference(secondaryAncestors[j], expr))
                        return false;
                }
            }
            return true;
        }

        /// <summary>
        /// Module-member lookup runs for Visual Basic expressions and, in C++, only for Path
        /// expressions; it never runs inside a member's name qualifier.
        /// </summary>
        private bool CanSearchModuleMembers(IExpression expr) {
            if (expr == null)
                return false;
            if (IsInsideNameQualifier(expr))
                return false;
            if (IsInVisualBasic(expr))
                return true;
            if (ParserServices.IsInCPlusPlus(expr) && expr.ElementType == LanguageElementType.Path)
                return true;
            return false;
        }

        private bool IsBaseTypeReference(ITypeReferenceExpression typeRef, IExpression expr) {
            if (typeRef == null)
                return false;
            return (expr == typeRef) || expr.IsParentedBy(typeRef);
        }
        #endregion

        #region FindParameterInMethodByArgument

        /// <summary>
        /// Accepts the initializer itself or an element whose direct parent is the initializer.
        /// </summary>
        private IAttributeVariableInitializer GetAttributeVariableInitializer(IElement element) {
            if (element == null)
                return null;
            if (element is IAttributeVariableInitializer)
                return (IAttributeVariableInitializer)element;
            return element.Parent as IAttributeVariableInitializer;
        }

        /// <summary>
        /// True for the named-argument initializer itself or for its left side (the argument name),
        /// and false for the value expression on the right.
        /// </summary>
        private bool IsReferenceOnNamedParam(IElement element) {
            IAttributeVariableInitializer attrVarInit = GetAttributeVariableInitializer(element);
            if (attrVarInit == null)
                return false;
            return (attrVarInit == element) || (attrVarInit.LeftSide == element);
        }

        /// <summary>
        /// Finds the nearest InvokeMethod or AspIncludeCall ancestor and returns its Source, which
        /// is the reference to the called method, when that ancestor is a method call expression or
        /// statement.
        /// </summary>
        private IExpression GetParentMethodReference(IExpression expr) {
            if (expr == null)
                return null;
            IElement parent = expr.GetParent(LanguageElementType.InvokeMethod, LanguageElementType.AspIncludeCall);
            if (parent == null)
                return null;
            if (parent is IMethodCallExpression)
                return ((IMethodCallExpression)parent).Source;
            if (parent is IMethodCallStatement)
                return ((IMethodCallStatement)parent).Source;
            return null;
        }

        /// <summary>
        /// Matches the named argument to a parameter by name with a case-sensitive comparison
        /// (ignoreCase is false) and returns the first match.
        /// </summary>
        private IElement FindParameterInMethodByArgument(IMethodElement method, IExpression expr) {
            if ((method == null) || (expr == null))
                return null;
            IAttributeVariableInitializer attrVarInit = GetAttributeVariableInitializer(expr);
            if (attrVarInit == null || attrVarInit.LeftSide == null)
                return null;
            string argumentName = attrVarInit.LeftSide.Name;
            for (int i = 0; i < method.Parameters.Count; i++) {
                IParameterElement parameter = method.Parameters[i];
                if (parameter != null && String.Compare(argumentName, parameter.Name, false) == 0)
                    return parameter;
            }
            return null;
        }

        /// <summary>
        /// Results are memoized per expression in _NamedArgumentsCache, which is created on first
        /// use and kept on the resolver.
        /// </summary>
        private IElement FindParameterForAttributeVariableInitializer(IExpression expr) {
            if (!IsReferenceOnNamedParam(expr))
                return null;
            IExpression parentMethodRef = GetParentMethodReference(expr);
            if (parentMethodRef == null)
                return null;
            if (_NamedArgumentsCache == null) {
                _NamedArgumentsCache = new Hashtable();
            } else {
                if (_NamedArgumentsCache.Contains(expr))
                    return _NamedArgumentsCache[expr] as IElement;
            }
            // A null placeholder is stored before resolving, so a nested request for the same
            // expression during FindFirstDeclaration finds the key and returns null instead of
            // recursing again.
            _NamedArgumentsCache.Add(expr, null);
            IMethodElement method = FindFirstDeclaration(parentMethodRef) as IMethodElement;
            IElement result = method != null ? FindParameterInMethodByArgument(method, expr) : null;
            // The result replaces the placeholder; a miss stays cached as null, so later calls
            // return null without searching again.
            _NamedArgumentsCache[expr] = result;
            return result;
        }
        #endregion

        #region FindMembersInNamespaces
        /// <summary>
        /// Searches the current namespace, then parent namespaces, then a parent-level using
        /// declaration, then the default namespace. With needToApplyExtensiveSearch false, a
        /// non-empty raw hit ends the search even if argument filtering empties it. With it true,
        /// an emptied result falls through to the next scope.
        /// </summary>
        private IElementCollection FindMembersInNamespaces(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool needToApplyExtensiveSearch, bool filterByParameters) {
            if (start == null || expr == null || String.IsNullOrEmpty(name))
                return null;
            ISourceFile file = start.FirstFile;
            // A name registered in the file's alias table is left to the alias lookups, so
            // namespace search returns null for it.
            if (file != null && file.AliasHash != null && file.AliasHash.ContainsKey(name))
                return null;
            IElementCollection members = FindMembersInTheCurrentNamespace(start, name);
            if ((members != null) && (members.Count != 0)) {
                members = ActivateAndFilterByArguments(members, expr, arguments, filterByParameters, false);
                if (((members != null) && (members.Count > 0)) || (!needToApplyExtensiveSearch))
                    return members;
            }
            members = FindMembersInParentNamespaces(start, name);
            if ((members != null) && (members.Count != 0)) {
                members = ActivateAndFilterByArguments(members, expr, arguments, filterByParameters, false);
                if (((members != null) && (members.Count > 0)) || (!needToApplyExtensiveSearch))
                    return members;
            }

            // A using-declaration hit is activated against expr but returned without argument
            // filtering; start as IExpression is null when start is not an expression.
            IElement declInParentLevelUsingDecl = FindInParentLevelUsingDeclaration(start, start as IExpression, name);
            if (declInParentLevelUsingDecl != null) {
                declInParentLevelUsingDecl = GenericElementActivator.ActivateGenericElementIfNeeded(this, declInParentLevelUsingDecl, expr);
                members = new IElementCollection();
                members.Add(declInParentLevelUsingDecl);
                return members;
            }

            members = FindMembersInTheDefaultNamespace(start, name);
            if ((members != null) && (members.Count != 0)) {
                members = ActivateAndFilterByArguments(members, expr, arguments, filterByParameters, false);
                if (((members != null) && (members.Count > 0)) || (!needToApplyExtensiveSearch))
                    return members;
            }
            // Returns null rather than an empty collection when no scope produced a usable result.
            return null;
        }

        /// <summary>
        /// For an element inside a query expression, finds the element at the same name range
        /// inside the query's translation, so resolution can proceed on the translated form.
        /// Returns null when there is no translation, when the translation is itself a query, when
        /// the element already lies inside it, or when the name range is empty.
        /// </summary>
        private IElement FindElementInQueryTranslation(IElement element) {
            if (element == null)
                return null;

            IQueryExpression queryExpr = element.GetParent(LanguageElementType.QueryExpression) as IQueryExpression;
            if (queryExpr == null)
                return null;

            IExpression translation = queryExpr.Translation;
            if (translation == null || translation is IQueryExpression || element.IsParentedBy(translation))
                return null;

            if (element.FirstNameRange.IsEmpty)
                return null;

            IElement result = FindChildByNameRange(translation, element.FirstNameRange);
            // Finding the element itself under the same parent gives nothing new, so it is treated
            // as no match.
            if (result == null || (result == element && result.Parent == element.Parent))
                return null;

            return result;
        }

        /// <summary>
        /// Each step below returns as soon as it finds something, so the order of the steps sets
        /// precedence: an earlier scope hides a later one with the same name. Null start or an
        /// empty name returns null.
        /// </summary>
        private IElementCollection SearchForDeclarations(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool isNamespace, bool filterByParameters, bool resolveMethodGroup) {
            if (start == null || name == null || name == String.Empty)
                return null;
            IElementCollection members = new IElementCollection();
            IElement member = null;
            // For elements placed directly in a source file or namespace reference, the
            // type/alias/namespace lookup is tried before any other scope.
            if ((start.Parent is ISourceFile) || (start.Parent is INamespaceReference)) {
                member = FindAliasOrTypeOrNamespace(start, name);
                if (member != null) {
                    member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                    members.Add(member);
                    return members;
                }
            }
            // Find This or Base references
            member = FindThisOrBaseReference(expr);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            // Find local declaration
            member = IsReferenceOnNamedParam(expr) ? null : FindLocalDeclaration(start, name);
            if (member != null && member != start) {
                IVariableDeclarationStatement progressiveInferredVar = member as IVariableDeclarationStatement;
                // For an implicitly typed variable declaration, member lookup is tried first and
                // wins when it finds anything; otherwise the variable declaration itself is
                // returned.
                if (progressiveInferredVar != null && progressiveInferredVar.IsImplicit) {
                    IElementCollection prevResults =  FindAllMembers(start, expr, arguments, name, filterByParameters, resolveMethodGroup);
                    if (prevResults != null && prevResults.Count != 0)
                        return prevResults;
                    // fall through
                }
                GenericElementActivator.ActivateGenericElementIfNeeded(member, expr);
                members.Add(member);
                return members;
            }

            #region Find member of NamedVariableInitializer (in attriutes)
            member = FindParameterForAttributeVariableInitializer(expr);
            if (member != null) {
                GenericElementActivator.ActivateGenericElementIfNeeded(member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find in using declaration
            member = FindInUsingDeclaration(start, expr, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find type parameter
            member = FindTypeParameter(start, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Resolve master declaration
            member = FindMasterDeclaration(expr, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find member in the hierarchy
            IElementCollection coll = null;
            bool canSearchMembers = CanSearchMembers(expr);
            if (canSearchMembers) {
                // When expr is itself a type element, its own members are searched; otherwise the
                // members of the start element's parent type are searched.
                ITypeElement type = expr as ITypeElement;
                if (type == null) {
                    type = GetParentType(start);
                }
                coll = FindAllMembers(type, expr, arguments, name, filterByParameters, resolveMethodGroup);
                if ((coll != null) && (coll.Count != 0)) {
                    IElement firstEl = coll[0];
                    // For a type reference expression, a member hit counts only when the first
                    // element is a type, a namespace or a typedef declaration; any other hit falls
                    // through to the namespace search.
                    if (expr is ITypeReferenceExpression)
                        {
                        if (ElementFilters.IsTypeOrNamespace(firstEl) || IsTypeDefDeclaration(firstEl))
                            return coll;
                        }
                    else
                        return coll;
                }
            }
            #endregion

            #region Find members in namespaces
            // Namespace-member search runs only for languages that support prototypes and
            // implementations, and in that case extensive search is enabled.
            bool supportsPrototypesAndImplementations = ParserServices.SupportsPrototypesAndImplementations(start);
            if (!isNamespace) {
                if (supportsPrototypesAndImplementations) {
                    coll = FindMembersInNamespaces(start, expr, arguments, name, supportsPrototypesAndImplementations, filterByParameters);
                    if ((coll != null) && (coll.Count != 0))
                        return coll;
                }
            }
            #endregion

            #region Find module members

            // Module members are looked up in parent namespaces, then in imported types, then in
            // referenced namespaces. Each non-empty result is activated and filtered with the
            // caller's resolveMethodGroup setting.
            bool canSearchModuleMembers = CanSearchModuleMembers(expr);
            if (!isNamespace) {
                if (canSearchModuleMembers) {
                    // VB and C++
                    IElementCollection moduleMembers = FindModuleMembersInParentNamespaces(start, name);
                    if ((moduleMembers != null) && (moduleMembers.Count != 0))
                        return ActivateAndFilterByArguments(moduleMembers, expr, arguments, filterByParameters, resolveMethodGroup);
                    // VB
                    moduleMembers = FindMembersInImportedTypes(start, expr, arguments, name, resolveMethodGroup);
                    if ((moduleMembers != null) && (moduleMembers.Count != 0))
                        return ActivateAndFilterByArguments(moduleMembers, expr, arguments, filterByParameters, resolveMethodGroup);
                    // VB
                    moduleMembers = FindModuleMembersInReferencedNamespaces(start, name);
                    if ((moduleMembers != null) && (moduleMembers.Count != 0))
                        return ActivateAndFilterByArguments(moduleMembers, expr, arguments, filterByParameters, resolveMethodGroup);
                }
            }
            #endregion

            #region Find alias name

            // A second alias/type/namespace attempt, this time for any start element rather than
            // only file-level ones.
            member = FindAliasOrTypeOrNamespace(start, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find declaration in file-level included files
            member = FindInsideIncludedFiles(start, expr, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find in file-level using declaration
            member = FindInFileLevelUsingDeclaration(start, expr, name);
            if (member != null) {
                member = GenericElementActivator.ActivateGenericElementIfNeeded(this, member, expr);
                members.Add(member);
                return members;
            }
            #endregion

            #region Find in query expression code refactoring by translation
            // Every earlier hit returned directly, so members is still the empty collection
            // created above and this query-translation step is reached as the last resort.
            if (members == null || members.Count == 0) {
                IExpression alternative = FindElementInQueryTranslation(expr) as IExpression;
                if (alternative == null)
                    return members;
                // Resolution restarts on the translated expression; without a translation the
                // empty collection is returned.
                return FindDeclarationForExpression(alternative);
            }
            #endregion

            return members;
        }

        /// <summary>
        /// Default settings: not a namespace lookup, arguments used for filtering, and method
        /// groups resolved.
        /// </summary>
        private IElementCollection FindDeclarations(IElement start, IExpression expr, IExpressionCollection arguments, string name) {
            return FindDeclarations(start, expr, arguments, name, false, true, true);
        }

        /// <summary>
        /// In this overload filterByArguments comes before name in the parameter list.
        /// </summary>
        private IElementCollection FindDeclarations(IElement start, IExpression expr, IExpressionCollection arguments, bool filterByArguments, string name, bool resolveMethodGroup) {
            return FindDeclarations(start, expr, arguments, name, false, filterByArguments, resolveMethodGroup);
        }

        private IElementCollection FindDeclarations(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool isNamespace) {
            return FindDeclarations(start, expr, arguments, name, isNamespace, true, true);
        }

        /// <summary>
        /// The whole lookup runs inside lock(this), so lookups on one resolver do not run
        /// concurrently and the caches used during the search are accessed under the same lock.
        /// </summary>
        private IElementCollection FindDeclarations(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool isNamespace, bool filterByArguments, bool resolveMethodGroup) {
            lock (this) {
                if (expr != null) {
                    IElementCollection results = SearchForDeclarations(start, expr, arguments, name, isNamespace, filterByArguments, resolveMethodGroup);
                    if (results != null && results.Count != 0) {
                        return results;
                    }
                    // When expr is given and nothing is found, a late-bound variable is created
                    // only if the option allows it, SourceModelUtils reports the explicit option
                    // off for start, expr is an unqualified element reference, and expr sits
                    // inside a method, property or event.
                    if (!Options.CanCreateLateBindingVariableDeclaration) {
                        return null;
                    }
                    if (!SourceModelUtils.IsExplicitOptionOff(start)) {
                        return null;
                    }
                    IElementReferenceExpression elRef = expr as IElementReferenceExpression;
                    if (elRef == null) {
                        return null;
                    }
                    if (elRef is IHasQualifier && ((IHasQualifier)elRef).Qualifier != null) {
                        return null;
                    }
                    // The synthesized declaration takes the reference's name and a type reference
                    // built from the element ResolveSystemObject returns for start.
                    LiteTypeReferenceExpression typeRef = LiteModelUtils.CreateTypeReferenceExpression(ResolveSystemObject(start)) as LiteTypeReferenceExpression;
                    var declStmt = new LiteVariableDeclarationStatement(elRef.Name, typeRef);
                    IElement parentMethod = expr.ParentMethodOrPropertyOrEvent;
                    if (parentMethod == null) {
                        return null;
                    }
                    declStmt.SetParent(parentMethod);
                    TextPoint parentMethodStart = parentMethod.FirstRange.Start;
                    // The zero-length range placed at the start of the parent member gives the
                    // declaration a location without a real span of source text.
                    TextRange range = new TextRange(parentMethodStart, parentMethodStart);// No navigation for late-bound variable declaration
                    declStmt.AddLocation(parentMethod.FirstFile as SourceFile, range, range);
                    // Adding the declaration to the local declaration cache lets later local
                    // lookups that use this cache find it.
                    LocalDeclarationCache cache = GetLocalDeclarationCache(start);
                    if (cache != null) {
                        cache.AddLocal(declStmt);
                    }
                    return new IElementCollection {
                        declStmt,
                    };
                } else if (_DeclarationsCache != null) {
                    IProjectElement project = GetProject(start);
                    bool isCaseInsensitive = ((project != null) && !project.IsCaseSensitive(start));
                    IElementCollection results;
                    if (_DeclarationsCache.GetDeclarations(start, name, isCaseInsensitive, out results)) {
                        return results;
                    } else {
                        results = SearchForDeclarations(start, expr, arguments, name, isNamespace, filterByArguments, resolveMethodGroup);
                        _DeclarationsCache.PutDeclarations(start, name, results);
                        return results;
                    }
                }
                // Reached with no expression when there is no declarations cache, so the search
                // runs uncached.
                return SearchForDeclarations(start, expr, arguments, name, isNamespace, filterByArguments, resolveMethodGroup);
            }
        }

        #region ResolveTypeReferenceElementType

        /// <summary>
        /// A type reference that has an element type is unwrapped and that element type is
        /// resolved; a nullable reference is resolved through ResolveNullable. Any other element is
        /// returned as given.
        /// </summary>
        private IElement ResolveTypeReferenceElementType(IElement type) {
            if (type == null)
                return null;
            ITypeReferenceExpression typeRef = type as ITypeReferenceExpression;
            if (typeRef == null)
                return type;
            if (typeRef.HasElementType) {
                ITypeReferenceExpression referType = typeRef.GetElementType();
                return ResolveElementType(referType);
            } else if (typeRef.IsNullable) {
                return ResolveNullable(typeRef);
            }
            return type;
        }
        #endregion
        #endregion

        #region IsConstructorReference
        /// <summary>
        /// Applies only to Visual Basic. It returns true when name is "new" in any case, except
        /// when the expression's name is the bracketed form of name. Example: name "New" with
        /// expression name "[New]" gives false; with expression name "New" it gives true.
        /// </summary>
        private bool IsConstructorReference(IExpression expression, string name) {
            if (name == null || name.Length == 0)
                return false;
            if (!IsInVisualBasic(expression))
                return false;
            string descrName = GetKeywordIdName(name);
            string exprName = GetExpressionName(expression);
            if (String.Compare(exprName, descrName, true) == 0)
                return false;
            return String.Compare(name, "new", true) == 0;
        }

        /// <summary>
        /// Maps a null expression or an empty name to String.Empty, so the comparison in
        /// IsConstructorReference never sees null.
        /// </summary>
        private string GetExpressionName(IExpression expression) {
            if (expression == null || String.IsNullOrEmpty(expression.Name))
                return String.Empty;
            return expression.Name;
        }

        /// <summary>
        /// Wraps the name in square brackets, for example "New" becomes "[New]".
        /// </summary>
        private string GetKeywordIdName(string name) {
            return String.Format("[{0}]", name);
        }
        #endregion

        #region FindDeclarationsInContext
        /// <summary>
        /// Default overload that passes true for both trailing flags.
        /// </summary>
        private IElementCollection FindDeclarationsInContext(IElement context, IExpression expr, IExpressionCollection arguments, string name) {
            return FindDeclarationsInContext(context, expr, arguments, name, true, true);
        }
        #endregion
    }
}
