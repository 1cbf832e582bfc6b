/*
 * Resolves names against a parsed source tree. It turns a type reference into its declaration and
 * looks members up in the enclosing type, its base types, its outer types and the project's
 * modules. It also finds using aliases and extern aliases by walking up the tree, and looks up
 * elements by full name in files, projects and assemblies. For a type parameter it builds a type
 * element from the parameter's constraints. FindTypesOrNamespaces ties the lookups together by
 * trying them in a fixed order, from the nearest scope outward. FindMembersInHierarchy shares one
 * visited-type table across its recursion, and FindModuleMembers memoizes its results in the
 * resolving cache when one is available.
 */
namespace DevExpress.SolriNex.StructuralParser {
	using System;
	using System.Windows.Forms;
	using System.Collections;
	using DevExpress.SolriNex.Common;
	using Generic = System.Collections.Generic;

	using System.Security.Cryptography;

	public partial class SourceTreeResolver : ISourceTreeResolver {
		/// <summary>
		/// Returns the type unchanged when it is an activated generic, comes from an assembly
		/// model, or is already a LiteElement; any other type is looked up again by its full name,
		/// starting from the type itself, to reach its declaration. The result is null when that
		/// lookup fails or finds something that is not an ITypeElement.
		/// </summary>
		private ITypeElement GetTypeElementDeclaration(ITypeElement type) {
			if(type == null)
				return null;
			if(type.IsActivatedGeneric)
				return type;
			if(type.AssemblyModel != null)
				return type;
			if(type is LiteElement)
				return type;
			return FindElementByFullName(type, type.FullName) as ITypeElement;
		}
		/// <summary>
		/// A type element is mapped to its declaration; any other element is mapped to its
		/// enclosing type through GetParentType. Null input gives null.
		/// </summary>
		internal ITypeElement GetParentOrCurrentType(IElement element) {
			if(element == null)
				return null;
			if(element is ITypeElement)
				return GetTypeElementDeclaration((ITypeElement)element);
			return GetParentType(element);
		}
		/// <summary>
		/// Wraps GetParentOrCurrentType in a collection that holds at most one element and is empty
		/// when no type is found, so callers can loop over it.
		/// </summary>
		private IElementCollection GetElementDeclarations(IElement element) {
			IElementCollection result = new IElementCollection();
			ITypeElement type = GetParentOrCurrentType(element);
			if(type != null)
				result.Add(type);
			return result;
		}
		/// <summary>
		/// True only for a type element whose Name is null or empty; a member that is not a type is
		/// never nameless.
		/// </summary>
		private bool IsNamelessType(IMemberElement member) {
			ITypeElement type = member as ITypeElement;
			if(type == null)
				return false;
			string name = type.Name;
			if(name == null || name.Length == 0) // it's nameless 
				return true;
			return false;
		}
		/// <summary>
		/// Searches nameless nested types for fields, depth first. For each nameless member type it
		/// first checks that type's own fields, then recurses into its nameless nested types, and
		/// it returns the first non-empty hit. Fields found directly are activated against expr
		/// before being returned. Named nested types are skipped entirely. The result is null when
		/// element is not a type or nothing matches.
		/// </summary>
		private IElementCollection FindFieldsInNestedTypes(IElement element, IExpression expr, string name) {
			ITypeElement type = element as ITypeElement;
			if(type == null)
				return null;
			bool hasGenericNameSeparator = LiteModelUtils.HasGenericNameSeparator(name);
			bool isCaseSensitive = IsLanguageCaseSensitive(expr);
			IMemberElementCollection members = type.Members;
			foreach(IMemberElement member in members) {
				if(!IsNamelessType(member))
					continue;
				ITypeElement memberType = member as ITypeElement;
				IElementCollection result = LiteModelUtils.FindFields(memberType, name, isCaseSensitive, hasGenericNameSeparator);
				if(result != null && result.Count > 0) {
					return GenericElementActivator.ActivateGenericElements(this, result, expr);
				}
				result = FindFieldsInNestedTypes(memberType, expr, name);
				if(result != null && result.Count > 0)
					return result;
			}
			return null;
		}
		/// <summary>
		/// Each missing piece along the way (no delegate, no delegate methods, no name match) ends
		/// the lookup with null. Only methods matching name are kept, and they then go through
		/// activation and argument filtering like any other member.
		/// </summary>
		private IElementCollection FindDelegateMembers(IDelegateElement delegateElement, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup) {
			if(delegateElement == null)
				return null;
			// The delegate type should contain methods such as Invoke(), GetInvocationList(), etc.
			IElementCollection methods = delegateElement.DelegateMethods;
			if(methods == null)
				return null;
			// We are interested only in delegate invocation methods (such as Invoke())
			IElementCollection foundMethods = LiteModelUtils.FindElements(methods, name);
			if(foundMethods == null)
				return null;
			return ActivateAndFilterByArguments(foundMethods, expr, arguments, filterByArguments, resolveMethodGroup);
		}
		/// <summary>
		/// Walks the enclosing types of start, beginning at its parent rather than start itself,
		/// and compares each one by reference with type. An activated generic is first replaced by
		/// its generic template, so a constructed type still matches the declaration that encloses
		/// start. FindMembersInTheCurrentType and FindMembersInHierarchy use this to decide whether
		/// private members are reachable.
		/// </summary>
		private bool IsParentOrOuterType(IElement start, IElement type) {
			if(start == null)
				return false;
			IGenericElement generic = type as IGenericElement;
			if(generic != null && generic.IsActivatedGeneric)
				type = generic.GenericTemplate as ITypeElement;
			if(type == null)
				return false;
			ITypeElement parent = GetParentType(start);
			while(parent != null) {
				if(parent == type)
					return true;
				parent = GetParentType(parent);
			}
			return false;
		}
		/// <summary>
		/// For the type that contains start, the lookup tries in order: members, then delegate
		/// methods if the type is a delegate, then fields of nameless nested types when the
		/// language supports root members, then visible module members. Finally, for a late-binding
		/// reference, it returns ResolveSystemObject's result. The first non-empty result wins.
		/// GetElementDeclarations yields at most one type, so the loop body runs at most once.
		/// </summary>
		private IElementCollection FindMembersInTheCurrentType(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup) {
			// This method will search for a match in the type that contains startPoint element.
			if(start == null || name == null || name == string.Empty)
				return null;
			IElementCollection types = GetElementDeclarations(start);
			for(int i = 0; i < types.Count; i++) {
				IElement type = types[i];
				if(type == null)
					continue;
				IElementCollection foundMembers = null;
				// An expression that sits inside this type, or inside a type nested in it, may see
				// private members; from anywhere else only non-private members are searched.
				if(IsParentOrOuterType(expr, type)) {
					foundMembers = FindMembers(type, expr, arguments, name, filterByArguments, resolveMethodGroup);
				} else {
					foundMembers = FindNonPrivateMembers(type, expr, arguments, name, filterByArguments, resolveMethodGroup);
				}
				if(foundMembers != null && foundMembers.Count > 0)
					return foundMembers;
				IDelegateElement delegateElement = type as IDelegateElement;
				if(delegateElement != null) {
					foundMembers = FindDelegateMembers(delegateElement, expr, arguments, name, filterByArguments, resolveMethodGroup);
					if(foundMembers != null && foundMembers.Count > 0)
						return foundMembers;
				}
				if(ParserServices.SupportsRootMembers(start)) {
					foundMembers = FindFieldsInNestedTypes(type, expr, name);
					if(foundMembers != null && foundMembers.Count > 0)
						return foundMembers;
				}
				IElementFilter filter = GetMemberVisibilityFilter(type, expr);
				foundMembers = FindModuleMembers(type, name, IsLanguageCaseSensitive(expr), filter);
				if(foundMembers != null && foundMembers.Count > 0)
					return foundMembers;
				// For a late-bound reference the lookup still succeeds, with a one-element
				// collection holding ResolveSystemObject's result, instead of reporting no match.
				if(LiteModelUtils.IsLateBindingReference(this, expr)) {
					foundMembers = new IElementCollection();
					foundMembers.Add(ResolveSystemObject(expr));
					return foundMembers;
				}
			}
			return null;
		}
		/// <summary>
		/// Interfaces in the base list are searched only from an interface or a type parameter; for
		/// a class or struct start, interface bases are skipped.
		/// </summary>
		private bool CanCheckInterfaces(IElement current) {
			if(current is IInterfaceElement)
				return true;
			ITypeElement type = current as ITypeElement;
			if(type != null && type.IsTypeParameter)
				return true;
			return false;
		}
		/// <summary>
		/// The Hashtable collects every base type already searched during the whole recursion, so a
		/// type reached through several paths, such as a shared base interface, is searched only
		/// once. current and first are computed by the same call.
		/// </summary>
		private IElementCollection FindMembersInHierarchy(IElement start, IExpression expr, IExpressionCollection arguments, string name, bool filterByArguments, bool resolveMethodGroup) {
			// This method will search for a match in all the parent types(classes and interfaces).
			// Interfaces are searched only when the start type is an interface or a type parameter:
			// a member defined in an inheritance hierarchy of class A 
			// cannot be accessed through a reference of interface I.
			System.Collections.Hashtable types = new System.Collections.Hashtable();
			IElement current = GetParentOrCurrentType(start);
			bool canCheckInterfaces = CanCheckInterfaces(current);
			ITypeElement first = GetParentOrCurrentType(start);
			return FindMembersInHierarchy(types, first, start, expr, arguments, name, canCheckInterfaces, filterByArguments, resolveMethodGroup);
		}
		/// <summary>
		/// Depth first over the base types returned by ResolveBaseTypes: each direct base is
		/// searched, then its own bases, before the next sibling. For example, with C : B and B :
		/// A, a search from C checks B, then A. The method returns null for invalid arguments and
		/// IElementCollection.Empty when nothing matches, so callers must handle both.
		/// </summary>
		private IElementCollection FindMembersInHierarchy(System.Collections.Hashtable types, ITypeElement first, IElement start, IExpression expr, IExpressionCollection arguments, string name, bool canCheckInterfaces, bool filterByArguments, bool resolveMethodGroup) {
			if(start == null || first == null || name == null || name == string.Empty)
				return null;
			IElementCollection foundMembers = null;
			IElement current = GetParentOrCurrentType(start);
			ITypeElement[] parentTypes = ResolveBaseTypes(current as ITypeElement);
			for(int j = 0, count = parentTypes.Length; j < count; j++) {
				ITypeElement parentType = parentTypes[j];
				if(parentType == null)
					continue;
				// There was a stack overflow exception in the scenario described below,
				// so we need this check.
				// interface Interface1: Interface2 {...}
				// interface Interface2: Interface1 {...}
				if(first != null && LiteTypeElement.CheckSameTypeReferenceOrGenericTemplate(parentType, first))
					continue;
				// Class bases are always searched; interface bases are searched only when
				// canCheckInterfaces was set from the starting type.
				if(canCheckInterfaces || !(parentType is IInterfaceElement)) {
					// Hashtable.Add throws on a duplicate key, so this check both avoids that
					// exception and stops a type from being searched twice.
					if(types.ContainsKey(parentType))
						continue;
					types.Add(parentType, parentType);
					if(IsParentOrOuterType(expr, parentType)) {
						foundMembers = FindMembers(parentType, expr, arguments, name, filterByArguments, resolveMethodGroup);
					} else {
						foundMembers = FindNonPrivateMembers(parentType, expr, arguments, name, filterByArguments, resolveMethodGroup);
					}
					if(foundMembers != null && foundMembers.Count > 0)
						return foundMembers;
					foundMembers = FindMembersInHierarchy(types, first, parentType, expr, arguments, name, canCheckInterfaces, filterByArguments, resolveMethodGroup);
					if(foundMembers != null && foundMembers.Count > 0)
						return foundMembers;
				}
			}
			return IElementCollection.Empty;
		}

		/// <summary>
		/// Walks outward through the enclosing types of start, one level at a time. At each level
		/// it tries const or static members and nested types first, then visible module members,
		/// and returns the first non-empty hit. Case sensitivity comes from start's language.
		/// </summary>
		private IElementCollection FindMembersInOuterTypes(IElement start, IExpression expr, string name) {
			if(start == null || expr == null || string.IsNullOrEmpty(name))
				return null;
			bool isCaseSensitive = IsLanguageCaseSensitive(start);
			ITypeElement type = GetParentType(start);
			while(type != null) {
				IElementCollection foundTypes = FindConstStaticMembersOrTypes(type, expr, name);
				if(foundTypes != null && foundTypes.Count > 0)
					return foundTypes;
				var filter = GetMemberVisibilityFilter(type, expr);
				foundTypes = FindModuleMembers(type, name, isCaseSensitive, filter);
				if(foundTypes != null && foundTypes.Count > 0)
					return foundTypes;
				type = GetParentType(type);
			}
			return null;
		}
		/// <summary>
		/// Performs the uncached lookup: it gets the modules of parent and searches all of them.
		/// </summary>
		private IElementCollection FindModuleMembersInternal(IElement parent, string name, bool caseSensitive, IElementFilter filter) {
			if(name == null || name.Length == 0)
				return null;
			IElementCollection modules = GetModules(parent);
			return FindMembersInModules(modules, name, caseSensitive, filter);
		}
		/// <summary>
		/// Memoizes module-member lookups in the resolving cache under parent, name and case
		/// sensitivity; filter is used only when the entry is first computed. The computed result
		/// goes to AddModuleMembers even when it is null or empty. Without a cache, every call
		/// recomputes.
		/// </summary>
		private IElementCollection FindModuleMembers(IElement parent, string name, bool caseSensitive, IElementFilter filter) {
			if(name == null || name.Length == 0)
				return null;
			IResolvingCache cache = GetResolvingCache();
			if(cache == null)
				return FindModuleMembersInternal(parent, name, caseSensitive, filter);
			if(cache.ContainsModuleMembers(parent, name, caseSensitive))
				return cache.GetModuleMembers(parent, name, caseSensitive);
			IElementCollection result = FindModuleMembersInternal(parent, name, caseSensitive, filter);
			cache.AddModuleMembers(parent, name, result);
			return result;
		}
		/// <summary>
		/// Gathers matches from every module rather than stopping at the first, applying filter to
		/// each module's matches. No modules gives null; otherwise the result is a collection,
		/// possibly empty. Each module is completed before it is searched.
		/// </summary>
		private IElementCollection FindMembersInModules(IElementCollection modules, string name, bool caseSensitive, IElementFilter filter) {
			if(modules == null || name == null || name.Length == 0)
				return null;
			IElementCollection candidates = null;
			bool hasGenericNameSeparator = LiteModelUtils.HasGenericNameSeparator(name);
			int count = modules.Count;
			if(count == 0)
				return null;
			else {
				candidates = new IElementCollection();
				for(int i = 0; i < count; i++) {
					ITypeElement type = modules[i] as ITypeElement;
					CompleteElementIfNeeded(type);

					IElementCollection foundMembers = LiteModelUtils.FindMembers(type, name, caseSensitive, hasGenericNameSeparator);
					if(filter != null)
						foundMembers = ElementCollector.Filter(foundMembers, filter);
					if(foundMembers != null && foundMembers.Count > 0)
						candidates.AddRange(foundMembers);
				}
			}
			return candidates;
		}
		/// <summary>
		/// An element counts as being in the default (global) namespace when it has no parent
		/// namespace; null is never in it.
		/// </summary>
		private bool IsInDefaultNamespace(IElement element) {
			return element != null && GetParentNamespace(element) == null;
		}
		/// <summary>
		/// Takes the project-wide module members named name and keeps those visible from start. It
		/// then walks outward from start's namespace. At each level it keeps members whose owning
		/// namespace full name matches that level, and at the global level it keeps members in the
		/// default namespace. It stops at the first level that yields anything. For example, from
		/// A.B, members of A.B win over members of A. The result is never null.
		/// </summary>
		private IElementCollection FindModuleMembersInParentNamespaces(IElement start, string name) {
			IElementCollection result = new IElementCollection();
			if(start == null || string.IsNullOrEmpty(name))
				return result;
			IProjectElement project = GetProject(start);
			if(project == null)
				return result;
			IElementCollection namespaceMembers1 = project.GetModuleMembers(name);
			if(namespaceMembers1 == null || namespaceMembers1.Count == 0)
				return result;
			IElementCollection namespaceMembers2 = new IElementCollection();
			foreach(IElement item in namespaceMembers1) {
				IElementFilter visibilityFilter = GetMemberVisibilityFilter(item.Parent, start as IExpression);
				if(!visibilityFilter.Apply(item))
					continue;
				namespaceMembers2.Add(item);
			}
			namespaceMembers1 = namespaceMembers2;
			IElement memberNs = start;
			while(memberNs != null) {
				bool defaultNamespace = false;
				INamespaceElement parentNamespace = GetParentNamespace(memberNs);
				if(parentNamespace == null) {
					defaultNamespace = true;
				}
				// A namespace that reports itself as its own parent ends the walk, which prevents
				// an endless loop.
				if(parentNamespace == memberNs) {
					break;
				}
				// After the default-namespace level memberNs becomes null, so that pass is the
				// last one.
				memberNs = parentNamespace;
				string parentNsFullName = string.Empty;
				if(!defaultNamespace) {
					parentNsFullName = memberNs.FullName;
				}
				for(int i = 0; i < namespaceMembers1.Count; i++) {
					IElement item = namespaceMembers1[i];
					if(item == null)
						continue;
					// At the global level, items in the default namespace are taken directly.
					// Every other item is filtered by visibility again and must sit in a namespace
					// whose full name matches this level under the language's case rules.
					if(defaultNamespace && IsInDefaultNamespace(item)) {
						result.Add(item);
					} else {
						IElementFilter visibilityFilter = GetMemberVisibilityFilter(item.Parent, start as IExpression);
						if(!visibilityFilter.Apply(item))
							continue;
						INamespaceElement ownerNs = item.ParentNamespace;
						if(ownerNs == null || !LiteModelUtils.NamesMatch(ownerNs.FullName, parentNsFullName, ParserServices.IsCaseSensitiveLanguage(start)))
							continue;
						result.Add(item);
					}
				}
				if(result.Count > 0)
					break;
			}
			return result;
		}
		/// <summary>
		/// For an expression that IsAttributeMemberAssignment accepts, finds the attribute it
		/// belongs to and that attribute's type declaration. It then looks up the member named by
		/// the expression's signature, first in that type and then in its base types, with argument
		/// filtering and method-group resolution on. Every missing step yields null.
		/// </summary>
		IElementCollection FindAttributeMemberDeclaration(IElement element) {
			if(element == null)
				return null;
			if(!(element is IExpression))
				return null;
			IExpression valueToAssign = (IExpression)element;
			if(!IsAttributeMemberAssignment(valueToAssign))
				return null;
			IAttributeElement attribute = element.GetParent(LanguageElementType.Attribute) as IAttributeElement;
			if(attribute == null)
				return null;
			IElement attributeTypeDeclaration = FindAttributeDeclaration(attribute);
			if(attributeTypeDeclaration == null)
				return null;
			string memberName = LiteModelUtils.GetSignaturePart(element);
			if(memberName == null || memberName.Length == 0)
				return null;
			IElementCollection result;
			result = FindMembersInTheCurrentType(attributeTypeDeclaration, valueToAssign, null, memberName, true, true);
			if(result != null && result.Count != 0)
				return result;
			result = FindMembersInHierarchy(attributeTypeDeclaration, valueToAssign, null, memberName, true, true);
			if(result != null && result.Count != 0)
				return result;
			return null;
		}
		/// <summary>
		/// Argument filtering and method-group resolution are both on by default.
		/// </summary>
		private IElementCollection FindDeclaration(IElement element, IExpressionCollection arguments) {
			return FindDeclaration(element, arguments, true, true);
		}
		/// <summary>
		/// Lookup order: a this or base reference, then an attribute's type, then an attribute
		/// member assignment, then type declarations for a type reference, and finally the general
		/// FindDeclarations search. The first hit returns immediately.
		/// </summary>
		private IElementCollection FindDeclaration(IElement element, IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup) {
			IElementCollection result = new IElementCollection();
			if(element == null)
				return result;
			// Check if it's a this or base reference
			IElement thisOrBase = FindThisOrBaseReference(element);
			if(thisOrBase != null) {
				result.Add(thisOrBase);
				return result;
			}
			// Check if it's an attribute declaration
			IElement attributeDeclaration = FindAttributeDeclaration(element);
			if(attributeDeclaration != null) {
				result.Add(attributeDeclaration);
				return result;
			}
			result = FindAttributeMemberDeclaration(element);
			if(result != null && result.Count != 0)
				return result;
			string name = LiteModelUtils.GetSignaturePart(element);
			if(name == null || name.Length == 0)
				return result;
			// A type reference that matches no type falls through to the general declaration
			// search rather than failing.
			if(element is ITypeReferenceExpression) {
				IElementCollection foundTypes = FindDeclarationsForTypeReference(element, name);
				if(foundTypes != null && foundTypes.Count > 0) {
					return foundTypes;
				}
			}
			return FindDeclarations(element, element as IExpression, arguments, filterByArguments, name, resolveMethodGroup);
		}
		/// <summary>
		/// For a source file, and only when the search did not start from a LanguageElement, the
		/// file's root lite elements are used instead of AllChildren; missing roots give an empty
		/// sequence.
		/// </summary>
		private Generic.IEnumerable<IElement> GetChildren(IElement element, bool isLanguageElement) {
			if(element == null)
				return IElementCollection.Empty;
			ISourceFile file = element as ISourceFile;
			if(file != null && !isLanguageElement) {
				Generic.IEnumerable<IElement> roots = GetFileRootLiteElements(file);
				if(roots == null)
					return IElementCollection.Empty;
				return roots;
			} else
				return element.AllChildren;
		}
		/// <summary>
		/// The child may be a namespace reference itself or a using-declaration statement that
		/// wraps one. It becomes an alias declaration only when IsMatchingAlias accepts it.
		/// </summary>
		IElement GetAliasDeclaration(IElement start, string name, bool isCaseSensitive, IElement child) {
			INamespaceReference namespaceUsing = child as INamespaceReference;
			if(namespaceUsing == null && child is IUsingDeclarationStatement)
				namespaceUsing = ((IUsingDeclarationStatement)child).NamespaceReference;
			if(namespaceUsing != null && IsMatchingAlias(namespaceUsing, start, name, isCaseSensitive)) {
				return ConvertToAliasDeclaration(namespaceUsing, start);
			}
			return null;
		}
		IElement GetExternAliasDeclaration(string name, bool isCaseSensitive, IElement child) {
			IExternAlias externAlias = child as IExternAlias;
			if(externAlias != null) {
				if(LiteModelUtils.NamesMatch(externAlias, name, isCaseSensitive)) {
					return ConvertToExternAliasDeclaration(externAlias);
				}
			}
			return null;
		}
		/// <summary>
		/// Walks up from start's parent and scans each ancestor's children, checking for a matching
		/// using alias before a matching extern alias; the first hit wins. An element with no files
		/// never resolves an alias.
		/// </summary>
		private IElement FindAlias(IElement start, string name) {
			if(start == null || name == null || name == string.Empty)
				return null;
			if(start.Files == null || start.Files.Count == 0)
				return null;
			IElement parent = start.Parent; // go upwards in a code tree
			bool isCaseSensitive = IsLanguageCaseSensitive(start);
			bool isLanguageElement = start is LanguageElement;
			while(parent != null) {
				Generic.IEnumerable<IElement> children = GetChildren(parent, isLanguageElement);
				foreach(IElement child in children) {
					IElement result;
					result = GetAliasDeclaration(start, name, isCaseSensitive, child);
					if(result != null)
						return result;
					result = GetExternAliasDeclaration(name, isCaseSensitive, child);
					if(result != null)
						return result;
				}
				IElement next = parent.Parent;
				// Before the walk leaves a non-file ancestor for the project, it jumps to start's
				// first file, so the file's top-level usings and extern aliases are still scanned.
				if(next is IProjectElement && !(parent is ISourceFile)) {
					parent = start.FirstFile;
				} else {
					parent = next;
				}
			}
			return null;
		}
		/// <summary>
		/// With the ResolveAliases option on, returns an AliasDeclaration that keeps the alias
		/// name, its target expression and the alias name's range. With the option off, it resolves
		/// the target directly: first through ResolveExpression, then by the expression's Name as a
		/// full name. The found element then goes through ActivateGenericElementIfNeeded with the
		/// target expression.
		/// </summary>
		IElement ConvertToAliasDeclaration(INamespaceReference reference, IElement start) {
			if(reference == null || reference.NameExpression == null || reference.Expression == null || start == null)
				return null;
			if(Options.ResolveAliases) {
				IElement element = new AliasDeclaration(reference.NameExpression.Name, reference.Expression) {
					NameRange = (SourceRange)reference.NameExpression.FirstNameRange
				};
				return element;
			} else {
				IElement element = ResolveExpression(reference.Expression);
				if(element == null)
					element = FindElementByFullName(start, reference.Expression.Name);
				if(element != null) {
					element = GenericElementActivator.ActivateGenericElementIfNeeded(element, reference.Expression);
				}
				return element;
			}
		}
		/// <summary>
		/// Asks the alias's project for every assembly registered under the alias name; with no
		/// project the result is null.
		/// </summary>
		IElementCollection FindAssembliesByAlias(IExternAlias alias) {
			if(alias == null)
				return null;
			IProjectElement project = GetProject(alias);
			if(project == null)
				return null;
			return project.FindAllAssembliesByAlias(alias.Name);
		}
		/// <summary>
		/// An extern alias becomes a declaration only when it has a name and at least one assembly
		/// is registered under it. The declaration carries every assembly found.
		/// </summary>
		IElement ConvertToExternAliasDeclaration(IExternAlias alias) {
			if(alias == null || string.IsNullOrEmpty(alias.Name))
				return null;
			IElementCollection assemblies = FindAssembliesByAlias(alias);
			if(assemblies == null || assemblies.Count == 0)
				return null;
			return new ExternAliasDeclaration(alias.Name, assemblies) {
				NameRange = (SourceRange)alias.FirstNameRange
			};
		}
		/// <summary>
		/// A using directive matches only when it is an alias, lives in a file with the same name
		/// as start's first file, has a name that matches name under the given case rule, and has a
		/// target expression with a non-empty name range.
		/// </summary>
		bool IsMatchingAlias(INamespaceReference alias, IElement start, string name, bool isCaseSensitive) {
			if(alias == null)
				return false;
			if(!alias.IsAlias)
				return false;
			if(alias.NameExpression == null || name == null || name == string.Empty)
				return false;
			if(alias.FirstFile == null || start.FirstFile == null || alias.FirstFile.Name != start.FirstFile.Name)
				return false;
			if(!LiteModelUtils.NamesMatch(alias.NameExpression.Name, name, isCaseSensitive))
				return false;
			IExpression reference = alias.Expression;
			if(reference == null || reference.FirstNameRange.IsEmpty)
				return false;
			return true;
		}
		/// <summary>
		/// Looks the name up relative to the file's location, using the file's language case rules.
		/// </summary>
		private IElement FindElementByFullName(ISourceFile fileNode, string fullName) {
			if(fileNode == null)
				return null;
			return LiteModelUtils.FindTypeOrNamespaceByLocation(fileNode, fullName, IsLanguageCaseSensitive(fileNode));
		}
		/// <summary>
		/// Tries the assemblies in the order GetAllAssemblies returns them, skips null entries, and
		/// returns the first element found.
		/// </summary>
		private IElement FindElementByFullNameInAllAssemblies(string fullName, bool isCaseSensitive) {
			var assemblies = GetAllAssemblies();
			if(assemblies == null || assemblies.Count == 0)
				return null;
			IElement element = null;
			for(int i = 0, count = assemblies.Count; i < count; i++) {
				var assembly = assemblies[i];
				if(assembly == null)
					continue;
				element = assembly.FindElementByFullName(fullName, true, isCaseSensitive);
				if(element != null)
					return element;
			}
			return element;
		}
		/// <summary>
		/// Takes the file's AssemblyList values as assembly paths, in the SortedList's key order,
		/// and returns the first assembly that contains the full name.
		/// </summary>
		private IElement FindElementByFullNameInsideUsedAssemblies(IProjectElement project, ISourceFile file, string fullName) {
			if(file == null || fullName == null)
				return null;
			IElement element = null;
			SortedList assemblyMap = file.AssemblyList;
			foreach(string assemblyPath in assemblyMap.Values) {
				element = FindElementByFullNameInsideAssembly(project, assemblyPath, fullName);
				if(element != null)
					return element;
			}
			return null;
		}
		/// <summary>
		/// Case sensitivity comes from project, so project must be non-null whenever assemblyPath
		/// and fullName are both non-empty.
		/// </summary>
		private IElement FindElementByFullNameInsideAssembly(IProjectElement project, string assemblyPath, string fullName) {
			if(assemblyPath == null || assemblyPath.Length == 0 || fullName == null || fullName.Length == 0)
				return null;
			AssemblyReference assembly = GetAssembly(assemblyPath);
			IElement element = assembly.FindElementByFullName(fullName, true, project.IsCaseSensitiveLanguage);
			if(element != null)
				return element;
			return null;
		}
		/// <summary>
		/// Case sensitivity comes from start's language.
		/// </summary>
		private IElement FindElementByFullName(IElement start, string fullName) {
			if(start == null || string.IsNullOrEmpty(fullName))
				return null;
			return FindElementByFullName(start, fullName, IsLanguageCaseSensitive(start));
		}
		/// <summary>
		/// The project is taken from start when the caller does not supply one.
		/// </summary>
		private IElement FindElementByFullName(IElement start, string fullName, bool isCaseSensitive) {
			if(start == null)
				return null;
			return FindElementByFullName(start, fullName, isCaseSensitive, GetProject(start));
		}
		/// <summary>
		/// With a project, the lookup goes to the project-level overload. Without one, it uses
		/// start's first file and searches by location. When start has no file, it tries start's
		/// own assembly model, then every assembly.
		/// </summary>
		private IElement FindElementByFullName(IElement start, string fullName, bool isCaseSensitive, IProjectElement lProjectElement) {
			if(start == null)
				return null;
			IElement result = null;
			if(lProjectElement == null) {
				ISourceFile file = null;
				if(start.Files != null && start.Files.Count > 0)
					file = start.Files[0];
				if(file != null) {
					result = FindElementByFullName(file, fullName);
				} else {
					IAssemblyModel declaration = start.AssemblyModel;
					if(declaration != null)
						result = declaration.FindElementByFullName(fullName, isCaseSensitive);
					if(result == null)
						result = FindElementByFullNameInAllAssemblies(fullName, isCaseSensitive);
				}
				if(result != null)
					return result;
			} else {
				result = FindElementByFullName(lProjectElement, fullName, isCaseSensitive);
				if(result != null)
					return result;
			}
			return null;
		}
		/// <summary>
		/// Maps a type parameter of an overriding generic member to the parameter at the same
		/// position in the base member. For example, U of an override M&lt;U&gt; maps to T of the
		/// base M&lt;T&gt;. Both members must be generic and have the same number of type
		/// parameters; otherwise the result is null.
		/// </summary>
		private ITypeParameter GetTypeParameterFromBaseMember(IMemberElement member, ITypeParameter typeParameter) {
			if(member == null || typeParameter == null)
				return null;
			IMemberElement baseMember = GetBaseMember(member);
			if(baseMember == null)
				return null;
			IGenericElement generic1 = member as IGenericElement;
			IGenericElement generic2 = baseMember as IGenericElement;
			// Generic member cannot override/implement non-generic member
			if(generic1 == null || generic2 == null)
				return null;
			ITypeParameterCollection params1 = generic1.TypeParameters;
			ITypeParameterCollection params2 = generic2.TypeParameters;
			if(params1 == null || params2 == null || params1.Count != params2.Count)
				return null;
			for(int i = 0; i < params1.Count; i++) {
				if(params1[i] == typeParameter) { // Types should be the same
					return params2[i]; // Return coressponding type parameter of the base generic member
				}
			}
			return null;
		}
		/// <summary>
		/// Finds the type parameter visible from start under name. When its member is an override,
		/// the matching parameter of the base member is used instead, so its constraints drive the
		/// built type. If no base parameter matches, the original parameter is kept.
		/// </summary>
		private IElement FindTypeForTypeParameter(IElement start, string name) {
			if(start == null || name == null || name.Length == 0)
				return null;
			ITypeParameter typeParam = FindTypeParameter(start, name) as ITypeParameter;
			if(typeParam == null)
				return null;
			IMemberElement parent = typeParam.ParentMember;
			if(parent != null && parent.IsOverride) {
				ITypeParameter baseTypeParam = GetTypeParameterFromBaseMember(parent, typeParam);
				if(baseTypeParam != null) {
					typeParam = baseTypeParam;
				}
			}
			return CreateTypeParameterType(typeParam);
		}
		/// <summary>
		/// Builds a type element for a type parameter from its constraints. A class constraint
		/// gives a class element and a struct constraint a struct element, and whichever appears
		/// first decides the kind. A named constraint that reduces to a common type reference
		/// creates a class element if none exists yet. That reference fills PrimaryAncestor while
		/// it is unset, and later references become secondary ancestors. With no usable constraint,
		/// the result is a plain class element.
		/// </summary>
		private IElement CreateTypeParameterType(ITypeParameter param) {
			if(param == null)
				return null;
			LiteTypeElement result = null;
			ITypeParameterConstraintCollection constraints = param.Constraints;
			// i holds the constraint count and j is the index.
			for(int i = constraints.Count, j = 0; j < i; j++) {
				ITypeParameterConstraint constraint = constraints[j];
				if(constraint == null)
					continue;
				if(constraint is IClassTypeParameterConstraint) {
					if(result == null) {
						result = new LiteClassElement(param.Name);
					}
				} else if(constraint is IStructTypeParameterConstraint) {
					if(result == null) {
						result = new LiteStructElement(param.Name);
					}
				} else if(constraint is INamedTypeParameterConstraint) {
					INamedTypeParameterConstraint namedConstraint = (INamedTypeParameterConstraint)constraint;
					ITypeReferenceExpression typeReference = namedConstraint.TypeReference;
					LiteTypeReferenceExpression reductedTypeRef = LiteModelUtils.ReduceToCommonType(typeReference) as LiteTypeReferenceExpression;
					if(reductedTypeRef != null) {
						if(result == null) {
							result = new LiteClassElement(param.Name);
						}
						if(result.PrimaryAncestor == null) {
							result.SetPrimaryAncestor(reductedTypeRef);
						} else {
							result.AddSecondaryAncestor(reductedTypeRef);
						}
					}
				}
			}
			if(result == null) {
				result = new LiteClassElement(param.Name);
			}
			// The built element is flagged as a type parameter, so CanCheckInterfaces will later
			// allow interface bases when members are searched from it.
			result.IsTypeParameter = true;
			result.SetParent(param.Parent);
			if(param.FirstFile != null) {
				result.AddLocation(param.FirstFile as SourceFile, param.FirstRange, param.FirstNameRange);
			}
			return result;
		}
		/// <summary>
		/// These overloads leave resolveUsingNamespace false.
		/// </summary>
		private IElement FindInUsingDeclaration(IElement start, IExpression expr, string name) {
			return FindInUsingDeclaration(start, expr, name, false);
		}
		/// <summary>
		/// Runs only for languages that support root members, and resolves at start itself.
		/// </summary>
		private IElement FindInUsingDeclaration(IElement start, IExpression expr, string name, bool resolveUsingNamespace) {
			if(start == null) return null;
			if(!ParserServices.SupportsRootMembers(start))
				return null;
			return new UsingDeclarationResolver() {
				ResolveUsingNamespace = resolveUsingNamespace
			}.Resolve(start, expr, name);
		}
		private IElement FindInParentLevelUsingDeclaration(IElement start, IExpression expr, string name) {
			return FindInParentLevelUsingDeclaration(start, expr, name, false);
		}
		/// <summary>
		/// Starts at start's parent and tries each ancestor in turn; the first ancestor that
		/// resolves the name wins.
		/// </summary>
		private IElement FindInParentLevelUsingDeclaration(IElement start, IExpression expr, string name, bool resolveUsingNamespace) {
			if(start == null) return null;
			if(!ParserServices.SupportsRootMembers(start))
				return null;
			UsingDeclarationResolver resolver = new UsingDeclarationResolver();
			resolver.ResolveUsingNamespace = resolveUsingNamespace;
			IElement current = start.Parent;
			while(current != null) {
				IElement element = resolver.Resolve(current, expr, name);
				if(element != null)
					return element;
				current = current.Parent;
			}
			return null;
		}
		private IElement FindInFileLevelUsingDeclaration(IElement start, IExpression expr, string name) {
			return FindInFileLevelUsingDeclaration(start, expr, name, false);
		}
		/// <summary>
		/// Delegates to the resolver's file-level pass for start.
		/// </summary>
		private IElement FindInFileLevelUsingDeclaration(IElement start, IExpression expr, string name, bool resolveUsingNamespace) {
			if(start == null) return null;
			if(!ParserServices.SupportsRootMembers(start))
				return null;
			return new UsingDeclarationResolver() {
				ResolveUsingNamespace = resolveUsingNamespace
			}.ResolveFileLevel(start, expr, name);
		}
		/// <summary>
		/// Stops at the first lookup that succeeds and returns its single element, or null.
		/// </summary>
		private IElement FindTypeOrNamespace(IElement start, string name) {
			// Breaking into first found
			IElementCollection result = FindTypesOrNamespaces(start, name, true);
			if(result != null && result.Count > 0)
				return result[0];
			return null;
		}
		/// <summary>
		/// Tries the lookups from the nearest scope outward: XAML, ASPX, usings at start, type
		/// parameters, the current type, parent types, ancestor usings, the current namespace and
		/// its parents, ancestor and file-level usings with namespace imports, and the default
		/// namespace. Then come referenced namespaces, assemblies that reference this one,
		/// full-name and project searches, included files and global namespaces. With
		/// breakOnFirstFound false, every step runs and all hits accumulate.
		/// </summary>
		private IElementCollection FindTypesOrNamespaces(IElement start, string name, bool breakOnFirstFound) {
			IElementCollection result = new IElementCollection();
			if(start == null || name == null || name == string.Empty)
				return result;
			IElement found = null;
			bool isCaseSensitive = IsLanguageCaseSensitive(start);
			found = FindIfXamlFile(start);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			// The ASPX declaration is tried only when start's own name matches name.
			bool typeNamesMatch = LiteModelUtils.NamesMatch(start, name);
			if(typeNamesMatch) {
				found = FindAspxDeclaration(start);
				if(found != null) {
					result.Add(found);
					if(breakOnFirstFound)
						return result;
				}
			}
			found = FindInUsingDeclaration(start, start as IExpression, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindTypeForTypeParameter(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInTheCurrentType(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInTheParentTypes(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInParentLevelUsingDeclaration(start, start as IExpression, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInTheCurrentNamespace(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInParentNamespaces(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			// This second pass over ancestor usings resolves through imported namespaces. It runs
			// after the namespace lookups, so in first-found mode, names declared in enclosing
			// namespaces take precedence over imported ones.
			found = FindInParentLevelUsingDeclaration(start, start as IExpression, name, true);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInFileLevelUsingDeclaration(start, start as IExpression, name, true);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInDefaultNamespace(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			// Referenced namespaces may contribute several elements at once, so the whole
			// collection is added and the break check uses the result's count.
			result.AddRange(FindInReferencedNamespaces(start, name, breakOnFirstFound));
			if(breakOnFirstFound && result.Count > 0)
				return result;
			found = FindInReferencedToThisAssemblyNamespaces(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindElementByFullName(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInProjectByFullName(start, name, isCaseSensitive);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInsideIncludedFiles(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInProjectBySimpleName(start, name, isCaseSensitive);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			found = FindInGlobalNamespaces(start, name);
			if(found != null) {
				result.Add(found);
				if(breakOnFirstFound)
					return result;
			}
			return result;
		}
	}
}
