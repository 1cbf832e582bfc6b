using System;
using System.Collections;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// The lookups the lite elements, the resolver and the searchers share: members, types and
	/// namespaces by name, declarations that stand for one another, type references built for type
	/// elements, and the pieces of a call or a declaration that several of them need.
	/// </summary>
	public static partial class LiteModelUtils {
		const string STR_GlobalPrefix = "Global.";

		static ISourceTreeResolver DefaultResolver {
			get { return ParserServices.HasSourceTreeResolver ? ParserServices.SourceTreeResolver : null; }
		}

		#region Finding elements by name
		/// <summary>
		/// Whether two elements (a reference and a declaration) have one name, or with
		/// useTypeArguments one signature part (List`1 for List&lt;T&gt; and List&lt;int&gt;).
		/// </summary>
		public static bool NamesMatch(IElement first, IElement second, bool caseSensitive, bool useTypeArguments) {
			if(first == null || second == null)
				return false;
			if(!useTypeArguments)
				return NamesMatch(first.Name, second.Name, caseSensitive);
			return NamesMatch(GetSignaturePart(first, true, false), GetSignaturePart(second, true, false), caseSensitive);
		}
		public static bool NamesMatch(IElement first, IElement second, bool caseSensitive) {
			return NamesMatch(first, second, caseSensitive, false);
		}
		/// <summary>
		/// Compared as the first element's language compares names.
		/// </summary>
		public static bool NamesMatch(IElement first, IElement second) {
			return first != null && NamesMatch(first, second, IsCaseSensitive(first), false);
		}
		/// <summary>
		/// By signature part when the name carries type arguments (List`1).
		/// </summary>
		public static bool NamesMatch(IElement element, string name, bool caseSensitive) {
			return NamesMatch(element, name, caseSensitive, HasGenericNameSeparator(name));
		}
		public static bool NamesMatch(IElement element, string name) {
			return element != null && NamesMatch(element, name, IsCaseSensitive(element));
		}
		/// <summary>
		/// The elements of a list whose name (or, with useTypeArguments, signature part such as
		/// List`1) is the given one.
		/// </summary>
		public static IElementCollection FindElements(IEnumerable elements, string name, bool caseSensitive, bool useTypeArguments) {
			IElementCollection result = new IElementCollection();
			if(elements == null || string.IsNullOrEmpty(name))
				return result;
			foreach(object item in elements) {
				IElement element = item as IElement;
				if(element != null && NamesMatch(element, name, caseSensitive, useTypeArguments))
					result.Add(element);
			}
			return result;
		}
		public static IElementCollection FindElements(IEnumerable elements, string name, bool caseSensitive) {
			return FindElements(elements, name, caseSensitive, HasGenericNameSeparator(name));
		}
		/// <summary>
		/// Case-sensitive, by signature part when the name carries type arguments.
		/// </summary>
		public static IElementCollection FindElements(IEnumerable elements, string name) {
			return FindElements(elements, name, true);
		}
		public static IElement FindElement(IEnumerable elements, string name, bool caseSensitive) {
			IElementCollection found = FindElements(elements, name, caseSensitive);
			return found.Count == 0 ? null : found[0];
		}
		/// <summary>
		/// The fields (and constants) a type declares with the given name (the resolver asks each
		/// nameless nested type, an anonymous union or structure, in turn).
		/// </summary>
		public static IElementCollection FindFields(ITypeElement type, string name, bool caseSensitive, bool useTypeArguments) {
			IElementCollection result = new IElementCollection();
			if(type == null)
				return result;
			foreach(IElement member in FindElements(type.Members, name, caseSensitive, useTypeArguments))
				if(ElementFilters.IsField(member))
					result.Add(member);
			return result;
		}

		/// <summary>
		/// The members of the type, and with searchInAncestors of its base types nearest first,
		/// named so and accepted by the filter (all when it is null).
		/// </summary>
		public static IMemberElementCollection FindMembers(ISourceTreeResolver resolver, ITypeElement type, string name, IElementFilter filter, bool searchInAncestors) {
			LiteMemberElementCollection result = new LiteMemberElementCollection();
			if(type == null || string.IsNullOrEmpty(name))
				return result;
			bool caseSensitive = IsCaseSensitive(type);
			bool useTypeArguments = HasGenericNameSeparator(name);
			List<ITypeElement> types = new List<ITypeElement>();
			types.Add(type);
			if(searchInAncestors) {
				ITypeElement[] baseTypes = resolver == null ? type.GetBaseTypes() : resolver.ResolveAllBaseTypes(type);
				if(baseTypes != null)
					types.AddRange(baseTypes);
			}
			foreach(ITypeElement current in types) {
				if(current == null)
					continue;
				foreach(IElement member in FindElements(current.Members, name, caseSensitive, useTypeArguments))
					if(filter == null || filter.Apply(member))
						result.Add(member);
			}
			return result;
		}
		public static IMemberElementCollection FindMembers(ITypeElement type, string name, IElementFilter filter, bool searchInAncestors) {
			return FindMembers(DefaultResolver, type, name, filter, searchInAncestors);
		}
		public static IMemberElement FindMember(ITypeElement type, string name, IElementFilter filter, bool searchInAncestors) {
			IMemberElementCollection members = FindMembers(type, name, filter, searchInAncestors);
			return members.Count == 0 ? null : members[0];
		}
		/// <summary>
		/// The type's own members of the given name (overloads of a method, ...).
		/// </summary>
		public static IElementCollection FindMembers(ITypeElement type, string name) {
			return FindMembers(type, name, IsCaseSensitive(type), HasGenericNameSeparator(name));
		}
		public static IElementCollection FindMembers(ITypeElement type, string name, bool caseSensitive, bool useTypeArguments) {
			if(type == null)
				return new IElementCollection();
			return FindElements(type.Members, name, caseSensitive, useTypeArguments);
		}

		/// <summary>
		/// A type or namespace of the given (possibly dotted) name declared in the scope: a
		/// namespace, a type, a file or an element list. With includeScope the scope itself answers
		/// to its own name.
		/// </summary>
		public static IElement FindTypeOrNamespace(IElement scope, string name, bool includeScope, bool caseSensitive) {
			if(scope == null || string.IsNullOrEmpty(name))
				return null;
			if(includeScope && ElementFilters.IsTypeOrNamespace(scope) && NamesMatch(scope, name, caseSensitive, HasGenericNameSeparator(name)))
				return scope;
			return FindTypeOrNamespace(scope.Children, name, caseSensitive);
		}
		static IElement FindTypeOrNamespace(IEnumerable children, string name, bool caseSensitive) {
			string[] parts = SplitQualifiedName(name);
			IElement current = null;
			IEnumerable candidates = children;
			foreach(string part in parts) {
				current = null;
				foreach(IElement element in FindElements(candidates, part, caseSensitive))
					if(ElementFilters.IsTypeOrNamespace(element)) {
						current = element;
						break;
					}
				if(current == null)
					return null;
				candidates = current.Children;
			}
			return current;
		}
		/// <summary>
		/// Walks out from a namespace through its parents (A.B.C, then A.B, then A) and returns
		/// the first type or namespace of that name declared there.
		/// </summary>
		public static IElement FindTypeOrNamespaceInParents(IElement scope, string name, bool caseSensitive) {
			for(IElement parent = scope == null ? null : scope.Parent; parent != null; parent = parent.Parent) {
				IElement result = FindTypeOrNamespace(parent, name, false, caseSensitive);
				if(result != null)
					return result;
			}
			return null;
		}
		/// <summary>
		/// A type or namespace by full name, as the file declares it (its namespaces nest by the
		/// parts of their names).
		/// </summary>
		public static IElement FindTypeOrNamespaceByLocation(IElement file, string fullName, bool caseSensitive) {
			if(file == null)
				return null;
			return FindTypeOrNamespace(file.Children, fullName, caseSensitive);
		}
		/// <summary>
		/// A type or namespace by full name among the top-level elements of a collector (the
		/// namespaces and types built for an assembly), walking nested ones by the parts of the
		/// name.
		/// </summary>
		public static IElement FindElementByFullName(this IElementCollection collector, string fullName, bool caseSensitive) {
			if(collector == null || string.IsNullOrEmpty(fullName))
				return null;
			foreach(IElement element in collector)
				if(element != null && string.Compare(element.FullName, fullName, !caseSensitive) == 0)
					return element;
			foreach(IElement element in collector) {
				if(element == null || string.IsNullOrEmpty(element.FullName))
					continue;
				string prefix = element.FullName + ".";
				if(fullName.StartsWith(prefix, caseSensitive ? StringComparison.Ordinal : StringComparison.OrdinalIgnoreCase)) {
					IElement nested = FindTypeOrNamespace(element.Children, fullName.Substring(prefix.Length), caseSensitive);
					if(nested != null)
						return nested;
				}
			}
			return null;
		}
		static string[] SplitQualifiedName(string name) {
			return SourceModelUtils.ReplaceAccessOperators(name).Split('.');
		}
		#endregion

		#region Metadata namespaces
		/// <summary>
		/// The metadata namespace of a full name in the collector, made with its parent namespaces
		/// (A, then A.B under it ...) where they are not there yet.
		/// </summary>
		internal static LiteMetaDataNamespaceElement RequestMetaDataNamespace(IList collector, string fullName) {
			if(collector == null || string.IsNullOrEmpty(fullName))
				return null;
			string[] parts = fullName.Split('.');
			LiteMetaDataNamespaceElement current = null;
			foreach(string part in parts) {
				IEnumerable children = current == null ? (IEnumerable)collector : current.Namespaces;
				LiteMetaDataNamespaceElement next = null;
				foreach(object child in children) {
					LiteMetaDataNamespaceElement candidate = child as LiteMetaDataNamespaceElement;
					if(candidate != null && candidate.Name == part) {
						next = candidate;
						break;
					}
				}
				if(next == null) {
					next = new LiteMetaDataNamespaceElement(part);
					if(current == null)
						collector.Add(next);
					else
						current.AddChild(next);
				}
				current = next;
			}
			return current;
		}
		/// <summary>
		/// Puts a top-level type into its namespace in the collector (or into the collector itself
		/// for the global namespace).
		/// </summary>
		internal static void PlaceElementToCollector(IList collector, string namespaceName, LiteElement element) {
			if(collector == null || element == null)
				return;
			LiteMetaDataNamespaceElement nameSpace = RequestMetaDataNamespace(collector, namespaceName);
			if(nameSpace == null)
				collector.Add(element);
			else
				nameSpace.AddChild(element);
		}
		#endregion

		#region Declarations
		static IElement TakeGenericTemplate(IElement element) {
			IGenericElement generic = element as IGenericElement;
			if(generic != null && generic.IsActivatedGeneric && generic.GenericTemplate != null)
				return generic.GenericTemplate;
			return element;
		}
		/// <summary>
		/// Whether two elements stand for one declaration: the same node, an activated generic and
		/// its template, the parts of a partial type, or a declaration in the full tree and its
		/// lite form (same kind of element, same full name and signature). With checkOverriden a
		/// member and the member it overrides match too.
		/// </summary>
		public static bool DeclarationsMatch(ISourceTreeResolver resolver, IElement first, IElement second, bool checkOverriden) {
			if(first == null || second == null)
				return false;
			if(ReferenceEquals(first, second))
				return true;
			IElement firstDeclaration = TakeGenericTemplate(first);
			IElement secondDeclaration = TakeGenericTemplate(second);
			if(ReferenceEquals(firstDeclaration, secondDeclaration) || SameDeclaration(firstDeclaration, secondDeclaration))
				return true;
			if(!checkOverriden || resolver == null)
				return false;
			return resolver.IsDeclarationOverriden(firstDeclaration, secondDeclaration) || resolver.IsDeclarationOverriden(secondDeclaration, firstDeclaration);
		}
		public static bool DeclarationsMatch(ISourceTreeResolver resolver, IElement first, IElement second) {
			return DeclarationsMatch(resolver, first, second, true);
		}
		static bool SameDeclaration(IElement first, IElement second) {
			if(IsTypeDeclaration(first) != IsTypeDeclaration(second) || IsNamespace(first) != IsNamespace(second))
				return false;
			if(IsTypeDeclaration(first) || IsNamespace(first))
				return first.FullName == second.FullName;
			IMemberElement firstMember = first as IMemberElement;
			IMemberElement secondMember = second as IMemberElement;
			if(firstMember != null && secondMember != null)
				return SameKind(first, second) && firstMember.Signature == secondMember.Signature
					&& SameParent(first.ParentType, second.ParentType);
			// Locals and parameters: the same name declared at the same place of the same member.
			return first.Name == second.Name && first.FirstRange == second.FirstRange
				&& SameParent(first.ParentMember, second.ParentMember);
		}
		/// <summary>
		/// A field is a Field in the lite tree and a Variable or InitializedVariable in the full tree.
		/// </summary>
		static bool SameKind(IElement first, IElement second) {
			return first.ElementType == second.ElementType || IsFieldKind(first) && IsFieldKind(second);
		}
		static bool IsFieldKind(IElement element) {
			LanguageElementType kind = element.ElementType;
			IBaseVariable variable = element as IBaseVariable;
			return variable != null && variable.IsField
				&& (kind == LanguageElementType.Field || kind == LanguageElementType.Variable || kind == LanguageElementType.InitializedVariable);
		}
		static bool SameParent(IElement first, IElement second) {
			if(first == null || second == null)
				return first == second;
			return ReferenceEquals(first, second) || SameDeclaration(TakeGenericTemplate(first), TakeGenericTemplate(second));
		}
		/// <summary>
		/// Whether the element's locations (files and ranges) are those the other element has.
		/// </summary>
		public static bool LocationsAreEqual(IElement first, IElement second) {
			if(first == null || second == null)
				return false;
			ISourceFileCollection firstFiles = first.Files;
			if(firstFiles == null || second.FirstFile == null)
				return false;
			for(int i = 0; i < firstFiles.Count; i++) {
				ISourceFile file = firstFiles[i] as ISourceFile;
				if(file != null && file.FullName == second.FirstFile.FullName && first.Ranges != null && i < first.Ranges.Count
					&& first.Ranges[i] == second.FirstRange)
					return true;
			}
			return false;
		}
		/// <summary>
		/// The declaration of a reference (or the element itself for a declaration); with restore a
		/// lite declaration is given as the full-tree node it was built from.
		/// </summary>
		public static IElement GetDeclaration(IElement element, bool restore) {
			if(element == null)
				return null;
			ISourceTreeResolver resolver = DefaultResolver;
			IElement declaration = resolver == null ? null : resolver.GetDeclaration(element);
			if(declaration == null)
				return null;
			if(restore && declaration is LiteElement && !declaration.InReferencedAssembly) {
				IElement restored = declaration.ToLanguageElement();
				if(restored != null)
					return restored;
			}
			return declaration;
		}
		public static IElement GetDeclaration(IElement element) {
			return GetDeclaration(element, false);
		}
		/// <summary>
		/// The lite form (snapshot) of a declaration in the symbol cache of its project; null when
		/// the project keeps no snapshot of its file. A lite element is its own snapshot.
		/// </summary>
		public static IElement FindElementInSnapshotStructure(IElement element) {
			if(element == null || element is LiteElement)
				return element;
			ProjectElement project = element.Project as ProjectElement;
			ISourceFile file = element.FirstFile;
			if(project == null || file == null || project.SourceModel == null)
				return null;
			IElementCollection snapshot = project.SourceModel.GetFileSnapshotList(file.Name);
			return FindMatchingDeclaration(snapshot, element);
		}
		static IElement FindMatchingDeclaration(IEnumerable elements, IElement declaration) {
			if(elements == null)
				return null;
			foreach(IElement element in elements) {
				if(element == null)
					continue;
				if(SameDeclaration(element, declaration))
					return element;
				if(IsTypeDeclaration(element) || IsNamespace(element)) {
					IElement nested = FindMatchingDeclaration(element.Children, declaration);
					if(nested != null)
						return nested;
				}
			}
			return null;
		}
		/// <summary>
		/// The references to a declaration in the scope (its solution when none is given).
		/// </summary>
		public static IElementCollection FindAllReferences(IElement scope, IElement element) {
			IElementCollection result = new IElementCollection();
			if(element == null)
				return result;
			if(scope == null)
				scope = (IElement)element.Solution ?? element.Project;
			LanguageElement declaration = element.ToLanguageElement();
			LanguageElement scopeElement = scope == null ? null : scope.ToLanguageElement();
			if(declaration == null || scopeElement == null)
				return result;
			LanguageElementCollection references = new ReferenceSearcher().FindAllReferences(scopeElement, declaration);
			if(references != null)
				foreach(LanguageElement reference in references)
					result.Add(reference);
			return result;
		}
		public static IElementCollection FindAllReferences(IElement element) {
			return FindAllReferences(null, element);
		}
		/// <summary>
		/// The types that descend from the type (directly or through others), among the types of
		/// the scope (the type's project when none is given).
		/// </summary>
		public static ITypeElement[] GetDescendants(ISourceTreeResolver resolver, ITypeElement type, IElement scope) {
			List<ITypeElement> result = new List<ITypeElement>();
			if(type == null)
				return result.ToArray();
			if(scope == null)
				scope = type.Project;
			if(resolver == null)
				resolver = DefaultResolver;
			if(scope == null || resolver == null)
				return result.ToArray();
			List<ITypeElement> candidates = new List<ITypeElement>();
			CollectTypes(scope, candidates);
			foreach(ITypeElement candidate in candidates) {
				if(DeclarationsMatch(resolver, candidate, type, false))
					continue;
				ITypeElement[] baseTypes = resolver.ResolveAllBaseTypes(candidate);
				if(baseTypes == null)
					continue;
				foreach(ITypeElement baseType in baseTypes)
					if(DeclarationsMatch(resolver, baseType, type, false)) {
						result.Add(candidate);
						break;
					}
			}
			return result.ToArray();
		}
		public static ITypeElement[] GetDescendants(ISourceTreeResolver resolver, ITypeElement type) {
			return GetDescendants(resolver, type, null);
		}
		public static ITypeElement[] GetDescendants(ITypeElement type, IElement scope) {
			return GetDescendants(null, type, scope);
		}
		public static ITypeElement[] GetDescendants(ITypeElement type) {
			return GetDescendants(null, type, null);
		}
		/// <summary>
		/// The types declared in a scope and in its files, namespaces and types; members' bodies
		/// are not entered.
		/// </summary>
		static void CollectTypes(IElement scope, List<ITypeElement> types) {
			IElementCollection children = scope.Children;
			if(children == null)
				return;
			foreach(IElement child in children) {
				if(child == null)
					continue;
				ITypeElement type = child as ITypeElement;
				if(type != null)
					types.Add(type);
				if(type != null || !(child is IMemberElement))
					CollectTypes(child, types);
			}
		}
		/// <summary>
		/// Whether the parent type is the element itself or one of the types it descends from
		/// (a type nested in its own base, ...).
		/// </summary>
		public static bool IsAncestorForType(ITypeElement parent, IElement element) {
			ITypeElement type = element as ITypeElement;
			if(parent == null || type == null)
				return false;
			ISourceTreeResolver resolver = DefaultResolver;
			return DeclarationsMatch(resolver, parent, type, false) || (resolver != null && type.DescendsFrom(resolver, parent));
		}
		#endregion

		#region Local declarations
		/// <summary>
		/// The local (variable, parameter, ...) a name at start refers to: a declaration of that
		/// name before start in its block or an enclosing one, or a parameter of the enclosing
		/// members; the helper keeps the siblings it has walked for later lookups.
		/// </summary>
		internal static IElement FindLocalDeclaration(IElement start, string name, SiblingHelper helper) {
			if(start == null || string.IsNullOrEmpty(name))
				return null;
			bool caseSensitive = IsCaseSensitive(start);
			if(helper == null)
				helper = new SiblingHelper();
			IElement current = start;
			while(current != null && !(current is ITypeElement) && !(current is INamespaceElement)) {
				for(IElement sibling = helper.GetPreviousSibling(current); sibling != null; sibling = helper.GetPreviousSibling(sibling)) {
					IElement declaration = FindLocalIn(sibling, name, caseSensitive);
					if(declaration != null)
						return declaration;
				}
				IWithParameters withParameters = current.Parent as IWithParameters;
				if(withParameters != null && withParameters.Parameters != null)
					foreach(IParameterElement parameter in withParameters.Parameters)
						if(parameter != null && NamesMatch(parameter.Name, name, caseSensitive))
							return parameter;
				current = current.Parent;
			}
			return null;
		}
		static IElement FindLocalIn(IElement sibling, string name, bool caseSensitive) {
			if(sibling == null)
				return null;
			if(ElementFilters.IsLocal(sibling) && NamesMatch(sibling.Name, name, caseSensitive))
				return sibling;
			return null;
		}
		public static IElement FindLocalDeclaration(IElement start, string name) {
			return FindLocalDeclaration(start, name, null);
		}
		/// <summary>
		/// The local declaration of the name an element (a reference) has.
		/// </summary>
		public static IElement FindLocalDeclaration(IElement element) {
			return element == null ? null : FindLocalDeclaration(element, element.Name, null);
		}
		/// <summary>
		/// The field a reference names: a field of its type or of the types that contain it.
		/// </summary>
		public static IElement FindFieldDeclaration(IElement element) {
			if(element == null || string.IsNullOrEmpty(element.Name))
				return null;
			bool caseSensitive = IsCaseSensitive(element);
			for(ITypeElement type = element.ParentType; type != null; type = type.ParentType) {
				IElementCollection fields = FindFields(type, element.Name, caseSensitive, false);
				if(fields.Count > 0)
					return fields[0];
				if(type.Parent == null)
					break;
			}
			return null;
		}
		#endregion

		#region Types and type references
		/// <summary>
		/// A reference to the type element by its full name (System.Collections.Generic.List with
		/// the activated type arguments, or with its type parameters while not activated).
		/// </summary>
		public static ITypeReferenceExpression CreateTypeReference(ITypeElement type) {
			if(type == null)
				return null;
			string[] parts = SplitQualifiedName(string.IsNullOrEmpty(type.FullName) ? type.Name : type.FullName);
			LiteTypeReferenceExpression result = null;
			for(int i = 0; i < parts.Length; i++) {
				bool last = i == parts.Length - 1;
				if(last && type.IsGeneric) {
					LiteTypeReferenceExpression generic = result == null
						? (LiteTypeReferenceExpression)new LiteSimpleGenericTypeReferenceExpression(parts[i])
						: new LiteQualifiedGenericTypeReferenceExpression(parts[i], result);
					generic.AddTypeArguments(GetTypeArguments(type));
					result = generic;
				} else
					result = result == null ? new LiteSimpleTypeReferenceExpression(parts[i]) : new LiteQualifiedTypeReferenceExpression(parts[i], result);
			}
			return result;
		}
		/// <summary>
		/// The type arguments an activated generic stands for, or references to its own type
		/// parameters.
		/// </summary>
		static ITypeReferenceExpressionCollection GetTypeArguments(IGenericElement generic) {
			ITypeReferenceExpressionCollection activated = GetActivatedGenericTypeArguments(generic);
			return activated != null && activated.Count > 0 ? activated : GetGenericTypeArguments(generic);
		}
		/// <summary>
		/// The types an activated generic's type parameters stand for; null when it is not
		/// activated.
		/// </summary>
		public static ITypeReferenceExpressionCollection GetActivatedGenericTypeArguments(IElement element) {
			IGenericElement generic = element as IGenericElement;
			if(generic == null || generic.TypeParameters == null || generic.TypeParameters.Count == 0)
				return null;
			ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
			foreach(ITypeParameter parameter in generic.TypeParameters) {
				if(parameter == null || !parameter.IsActivated)
					return null;
				result.Add(parameter.ActivatedType);
			}
			return result;
		}
		/// <summary>
		/// References to a generic's own type parameters (T, TKey ...), resolved where they are
		/// declared.
		/// </summary>
		public static ITypeReferenceExpressionCollection GetGenericTypeArguments(IElement element) {
			IGenericElement generic = element as IGenericElement;
			if(generic == null || generic.TypeParameters == null || generic.TypeParameters.Count == 0)
				return null;
			ITypeReferenceExpressionCollectionImpl result = new ITypeReferenceExpressionCollectionImpl();
			foreach(ITypeParameter parameter in generic.TypeParameters)
				result.Add(TypeInferenceHelper.CreateTypeReference(parameter));
			return result;
		}
		/// <summary>
		/// A type reference for an element: the element itself when it is a reference, else a
		/// reference to the type (with isPointer wrapped as a pointer, managed with
		/// useSmartPointers), standing where the type is declared.
		/// </summary>
		public static ITypeReferenceExpression CreateTypeReferenceExpression(IElement element, bool isPointer, bool useSmartPointers) {
			ITypeReferenceExpression reference = element as ITypeReferenceExpression;
			if(reference == null) {
				ITypeElement type = element as ITypeElement;
				if(type == null)
					return null;
				reference = CreateTypeReference(type);
				if(!type.InReferencedAssembly)
					((IElementModifier)reference).SetParent(type.Parent);
			}
			if(!isPointer)
				return reference;
			LiteTypeReferenceExpression baseType = reference as LiteTypeReferenceExpression;
			if(baseType == null)
				return reference;
			if(baseType.Parent != null)
				baseType = (LiteTypeReferenceExpression)baseType.Clone();
			LitePointerTypeReferenceExpression pointer = new LitePointerTypeReferenceExpression(baseType);
			pointer.ReferenceType = TypeReferenceType.Pointer;
			pointer.IsManaged = useSmartPointers;
			pointer.SetParent(element.Parent);
			return pointer;
		}
		public static ITypeReferenceExpression CreateTypeReferenceExpression(IElement element, bool isPointer) {
			return CreateTypeReferenceExpression(element, isPointer, false);
		}
		public static ITypeReferenceExpression CreateTypeReferenceExpression(IElement element) {
			return CreateTypeReferenceExpression(element, false, false);
		}
		/// <summary>
		/// A reference to the type named typeName, resolved at the expression.
		/// </summary>
		public static ITypeReferenceExpression CreateTypeReferenceExpression(IExpression expression, string typeName, bool isPointer, bool useSmartPointers) {
			if(string.IsNullOrEmpty(typeName))
				return null;
			LiteSimpleTypeReferenceExpression reference = new LiteSimpleTypeReferenceExpression(typeName);
			reference.SetParent(expression);
			return CreateTypeReferenceExpression(reference, isPointer, useSmartPointers);
		}
		/// <summary>
		/// The declared type of a variable, parameter, member or expression with a type.
		/// </summary>
		public static ITypeReferenceExpression GetElementType(IElement element) {
			IHasType hasType = element as IHasType;
			if(hasType != null)
				return hasType.Type;
			return element as ITypeReferenceExpression;
		}
		/// <summary>
		/// The name of the declared type as written (the simple name of a reference); empty for an
		/// element without a type.
		/// </summary>
		public static string GetSimpleElementTypeName(IElement element) {
			ITypeReferenceExpression type = GetElementType(element);
			return type == null ? string.Empty : type.Name;
		}
		/// <summary>
		/// T of Nullable&lt;T&gt; (and of T?); null for a type that is not nullable.
		/// </summary>
		public static IElement GetNullableElementType(ISourceTreeResolver resolver, IElement type) {
			if(type == null)
				return null;
			ITypeReferenceExpression reference = type as ITypeReferenceExpression;
			if(reference != null && resolver != null) {
				if(reference.IsNullable && reference.BaseType != null)
					return reference.BaseType;
				type = resolver.ResolveType(reference);
			}
			IGenericElement generic = type as IGenericElement;
			if(generic == null || !generic.IsActivatedGeneric || generic.GenericTemplate == null)
				return null;
			if(generic.GenericTemplate.FullName != "System.Nullable" && SignaturePartOf(generic.GenericTemplate) != "Nullable`1")
				return null;
			ITypeReferenceExpressionCollection arguments = GetActivatedGenericTypeArguments(type);
			return arguments == null || arguments.Count != 1 ? null : arguments[0];
		}
		static string SignaturePartOf(IElement element) {
			return GetSignaturePart(element, true);
		}
		/// <summary>
		/// A reference reduced to the type a reader sees: the reference a wrapper stands for, the
		/// type reference of an expression's declared type; other elements as they are.
		/// </summary>
		public static IElement ReduceToCommonType(IElement element) {
			IHasResolvePoint wrapper = element as IHasResolvePoint;
			if(wrapper != null && wrapper.ResolvePoint is ITypeReferenceExpression)
				return ReduceToCommonType(wrapper.ResolvePoint);
			return element;
		}
		/// <summary>
		/// The types an operand of the type converts to implicitly for operator lookup: the return
		/// types of the type's implicit conversion operators.
		/// </summary>
		public static IElementCollection GetImplicitTypes(ISourceTreeResolver resolver, IElement type) {
			IElementCollection result = new IElementCollection();
			ITypeElement typeElement = ToTypeElement(resolver, type);
			foreach(IMethodElement method in GetMethods(typeElement)) {
				if(!method.IsImplicitCast || method.Type == null)
					continue;
				IElement convertedType = resolver == null ? method.Type : resolver.ResolveType(method.Type);
				if(convertedType != null && !DeclarationsMatch(resolver, convertedType, typeElement, false))
					result.Add(convertedType);
			}
			return result;
		}
		/// <summary>
		/// Whether a reference (ExpressionCacheInfo's) stands inside generic outer types
		/// (Outer&lt;T&gt;.Inner), whose type arguments its signature must then carry.
		/// </summary>
		public static bool HasGenericOuterClasses(ITypeReferenceExpression typeReference) {
			if(typeReference == null)
				return false;
			for(IExpression qualifier = typeReference.NameQualifier; qualifier != null; ) {
				ITypeReferenceExpression outer = qualifier as ITypeReferenceExpression;
				if(outer == null)
					return false;
				if(outer.IsGeneric)
					return true;
				qualifier = outer.NameQualifier;
			}
			return false;
		}
		/// <summary>
		/// The reference's signature with the type arguments of it and of its outer types
		/// (Outer`1[System.Int32].Inner).
		/// </summary>
		public static string GetSignatureWithTypeArguments(ITypeReferenceExpression typeReference) {
			if(typeReference == null)
				return string.Empty;
			string signature = GetSignaturePart(typeReference, true);
			if(typeReference.IsGeneric && typeReference.TypeArguments != null) {
				List<string> arguments = new List<string>();
				foreach(ITypeReferenceExpression argument in typeReference.TypeArguments)
					arguments.Add(argument == null ? string.Empty : GetSignatureWithTypeArguments(argument));
				signature += "[" + string.Join(",", arguments.ToArray()) + "]";
			}
			ITypeReferenceExpression outer = typeReference.NameQualifier as ITypeReferenceExpression;
			return outer == null ? signature : GetSignatureWithTypeArguments(outer) + "." + signature;
		}
		#endregion

		#region Members of types
		/// <summary>
		/// The instance constructors a type declares (static constructors left out).
		/// </summary>
		public static IElementCollection GetConstructorsFromType(ISourceTreeResolver resolver, IElement type) {
			IElementCollection result = new IElementCollection();
			foreach(IMethodElement method in GetMethods(ToTypeElement(resolver, type)))
				if(method.IsConstructor && !method.IsStatic)
					result.Add(method);
			return result;
		}
		/// <summary>
		/// The type a type element or a reference to one stands for.
		/// </summary>
		static ITypeElement ToTypeElement(ISourceTreeResolver resolver, IElement type) {
			ITypeElement typeElement = type as ITypeElement;
			if(typeElement == null && resolver != null && type is ITypeReferenceExpression)
				typeElement = resolver.ResolveType((ITypeReferenceExpression)type) as ITypeElement;
			return typeElement;
		}
		static IEnumerable<IMethodElement> GetMethods(ITypeElement type) {
			if(type == null || type.Members == null)
				yield break;
			foreach(IMemberElement member in type.Members) {
				IMethodElement method = member as IMethodElement;
				if(method != null)
					yield return method;
			}
		}
		/// <summary>
		/// The parameterless public constructor a class without declared constructors (or a
		/// structure) has implicitly; null for an interface, a delegate or an enumeration, and for
		/// a type that declares constructors.
		/// </summary>
		public static IElement GetDefaultConstructor(ISourceTreeResolver resolver, IElement type) {
			ITypeElement typeElement = type as ITypeElement;
			if(typeElement == null || typeElement is IDelegateElement || typeElement is IInterfaceElement || typeElement is IEnumerationElement)
				return null;
			if(GetConstructorsFromType(resolver, typeElement).Count > 0 && !(typeElement is IStructElement))
				return null;
			LiteConstructorElement constructor = new LiteConstructorElement(typeElement.Name);
			constructor.Visibility = MemberVisibility.Public;
			constructor.SetParent(typeElement);
			return constructor;
		}
		/// <summary>
		/// A read-only property of the given type in the type (the default instance of a form, as
		/// My.Forms gives it).
		/// </summary>
		public static IElement CreateProperty(ITypeElement inType, string name, string typeName) {
			if(inType == null || string.IsNullOrEmpty(name))
				return null;
			LitePropertyElement property = new LitePropertyElement(name, new LiteSimpleTypeReferenceExpression(typeName));
			property.Visibility = MemberVisibility.Public;
			property.IsReadOnly = true;
			property.SetParent(inType);
			return property;
		}
		/// <summary>
		/// Whether a member implements an interface member (by its Implements list, explicitly, or
		/// by name and signature in an interface its type implements).
		/// </summary>
		public static bool IsInterfaceImplementedMember(IMemberElement member, out IMemberElement interfaceMember) {
			interfaceMember = GetInterfaceImplementedMember(member, DefaultResolver);
			return interfaceMember != null;
		}
		public static bool IsInterfaceImplementedMember(IMemberElement member) {
			IMemberElement interfaceMember;
			return IsInterfaceImplementedMember(member, out interfaceMember);
		}
		public static bool IsInterfaceImplementedMember(IMemberElement member, ISourceTreeResolver resolver) {
			return GetInterfaceImplementedMember(member, resolver) != null;
		}
		public static IMemberElement GetInterfaceImplementedMember(IMemberElement member, ISourceTreeResolver resolver) {
			if(member == null || resolver == null || member.IsStatic)
				return null;
			ITypeElement type = member.ParentType;
			if(type == null)
				return null;
			ITypeElement[] baseTypes = resolver.ResolveAllBaseTypes(type);
			if(baseTypes == null)
				return null;
			foreach(ITypeElement baseType in baseTypes) {
				if(!(baseType is IInterfaceElement) || baseType.Members == null)
					continue;
				IElementCollection matching = resolver.FindMatchingMembers(ToElementCollection(baseType.Members), member, true);
				if(matching != null && matching.Count > 0)
					return matching[0] as IMemberElement;
			}
			return null;
		}
		static IElementCollection ToElementCollection(IEnumerable elements) {
			IElementCollection result = new IElementCollection();
			foreach(IElement element in elements)
				result.Add(element);
			return result;
		}
		#endregion

		#region Expressions
		/// <summary>
		/// Whether the reference qualifies an explicit interface member's name (the IList of
		/// IList.Add, or an Implements clause).
		/// </summary>
		public static bool IsExplicitImplementer(IElement element) {
			IMemberElement member;
			return IsExplicitImplementer(element, out member);
		}
		public static bool IsExplicitImplementer(IElement element, out IMemberElement member) {
			member = null;
			IExpression expression = element as IExpression;
			if(expression == null)
				return false;
			IElement current = expression;
			while(current.Parent is IExpression)
				current = current.Parent;
			IMemberElement parent = current.Parent as IMemberElement;
			if(parent == null)
				return false;
			if(ReferenceEquals(parent.NameQualifier, current) && parent.IsExplicitInterfaceMember) {
				member = parent;
				return true;
			}
			if(parent.Implements != null && parent.Implements.IndexOf(current as IExpression) >= 0) {
				member = parent;
				return true;
			}
			return false;
		}
		/// <summary>
		/// The method reference an expression passes as a method group (Foo in Call(Foo), or
		/// AddressOf Foo); null for an invocation or anything else. Without parensless calls
		/// (as in Visual Basic) a bare name is a call.
		/// </summary>
		public static IExpression GetMethodGroupReference(IExpression expression, bool supportsParenslessCalls) {
			if(expression == null)
				return null;
			IAddressOfExpression addressOf = expression as IAddressOfExpression;
			if(addressOf != null)
				return addressOf.Expression as IMethodReferenceExpression ?? addressOf.Expression;
			IParenthesizedExpression parenthesized = expression as IParenthesizedExpression;
			if(parenthesized != null)
				return GetMethodGroupReference(parenthesized.Expression, supportsParenslessCalls);
			if(supportsParenslessCalls || expression is IMethodCallExpression)
				return null;
			if(expression is IMethodReferenceExpression)
				return expression;
			return null;
		}
		public static IExpression GetMethodGroupReference(IExpression expression) {
			return GetMethodGroupReference(expression, ParserServices.SupportsParenslessCalls(expression));
		}
		/// <summary>
		/// Whether a late-bound member access is made (Visual Basic with Option Strict off, on a
		/// reference of type Object): its members are found only at run time.
		/// </summary>
		public static bool IsLateBindingReference(ISourceTreeResolver resolver, IExpression expression) {
			if(resolver == null || expression == null || !ParserServices.IsInVisualBasic(expression))
				return false;
			ProjectElement project = expression.Project as ProjectElement;
			if(project != null && project.OptionStrict == OptionStrict.On)
				return false;
			IExpression source = GetQualifier(expression);
			if(source == null)
				return false;
			IElement sourceType = resolver.ResolveExpression(source);
			if(sourceType is ITypeReferenceExpression)
				sourceType = resolver.ResolveType((ITypeReferenceExpression)sourceType);
			ITypeElement objectType = resolver.ResolveSystemObject(expression);
			return sourceType != null && objectType != null && DeclarationsMatch(resolver, sourceType, objectType, false);
		}
		static IExpression GetQualifier(IExpression expression) {
			IReferenceExpression reference = expression as IReferenceExpression;
			if(reference != null)
				return reference.NameQualifier;
			IMethodCallExpression call = expression as IMethodCallExpression;
			if(call != null)
				return GetQualifier(call.Source);
			return null;
		}
		/// <summary>
		/// Whether an object creation makes a delegate (new EventHandler(OnClick)).
		/// </summary>
		public static bool IsDelegateCreationExpression(ISourceTreeResolver resolver, IObjectCreationExpression expression) {
			return GetDelegateTypeFromCreationExpression(resolver, expression) != null;
		}
		public static IElement GetDelegateTypeFromCreationExpression(ISourceTreeResolver resolver, IObjectCreationExpression expression) {
			if(resolver == null || expression == null || expression.ObjectType == null)
				return null;
			return resolver.ResolveType(expression.ObjectType) as IDelegateElement;
		}
		/// <summary>
		/// The AddHandler or RemoveHandler statement the element stands in.
		/// </summary>
		public static IHandlerStatement GetParentAddRemoveHandler(IElement element) {
			for(IElement current = element; current != null; current = current.Parent) {
				IHandlerStatement handler = current as IHandlerStatement;
				if(handler != null)
					return handler;
				if(current is IStatement || current is IMemberElement)
					return null;
			}
			return null;
		}
		#endregion

		#region Files and names
		/// <summary>
		/// The page a markup file names as its master page (MasterPageFile of its page
		/// directive), as its project knows it; null when there is none.
		/// </summary>
		public static ISourceFile GetMasterPageFile(ISourceFile file) {
			SourceFile sourceFile = file as SourceFile;
			if(sourceFile == null)
				return null;
			PageDirective page = sourceFile.FindChildByElementType(LanguageElementType.PageDirective) as PageDirective;
			if(page == null)
				return null;
			HtmlAttribute masterPageFile = page.Attributes["MasterPageFile"];
			ProjectElement project = sourceFile.Project as ProjectElement;
			if(masterPageFile == null || project == null || string.IsNullOrEmpty(masterPageFile.Value))
				return null;
			return project.FindDiskFile(project.GetFullPath(masterPageFile.Value));
		}
		/// <summary>
		/// The namespace an import also names: Global.X names X; in a project with a root
		/// namespace (Visual Basic) X also names RootNamespace.X. Null when it names no other.
		/// </summary>
		public static string GetGlobalNamespaceName(string namespaceName, ISourceFile file) {
			if(string.IsNullOrEmpty(namespaceName))
				return null;
			if(namespaceName.StartsWith(STR_GlobalPrefix, StringComparison.OrdinalIgnoreCase))
				return namespaceName.Substring(STR_GlobalPrefix.Length);
			IProjectElement project = file == null ? null : file.Project;
			if(project == null || !project.HasRootNamespace || string.IsNullOrEmpty(project.RootNamespace))
				return null;
			if(namespaceName.StartsWith(project.RootNamespace + ".", StringComparison.OrdinalIgnoreCase))
				return null;
			return project.RootNamespace + "." + namespaceName;
		}
		/// <summary>
		/// The name a reader uses for a type in the project's language (int for System.Int32 in
		/// C#), or the name itself; with isFullName the name is a full type name.
		/// </summary>
		public static string GetSimpleName(IProjectElement project, string name, bool isFullName) {
			if(string.IsNullOrEmpty(name))
				return name;
			string language = project == null ? null : project.Language;
			string simpleName = ParserServices.HasLanguageService
				? (language == null ? ParserServices.GetSimpleTypeName(name) : ParserServices.GetSimpleTypeName(name, language))
				: name;
			if(!string.IsNullOrEmpty(simpleName))
				return simpleName;
			if(isFullName && name.IndexOf('.') >= 0)
				return name.Substring(name.LastIndexOf('.') + 1);
			return name;
		}
		public static string GetSimpleName(IProjectElement project, IElement element) {
			if(element == null)
				return null;
			if(IsTypeDeclaration(element))
				return GetSimpleName(project, element.FullName, true);
			return element.Name;
		}
		#endregion

		#region Lite collections and caches
		internal static LiteElementCollection CloneLiteElementCollection(LiteElementCollection collection) {
			if(collection == null)
				return null;
			LiteElementCollection result = new LiteElementCollection();
			foreach(LiteElement element in collection)
				if(element != null)
					result.Add(element.Clone());
			return result;
		}
		static ResolvingCache _ResolvingCache;
		/// <summary>
		/// The shared cache of the resolver's answers (types of elements, resolved expressions,
		/// activated lambdas), kept until the code changes (ClearResolvingCache).
		/// </summary>
		public static IResolvingCache GetResolvingCache() {
			ResolvingCache cache = _ResolvingCache;
			if(cache == null) {
				cache = new ResolvingCache();
				_ResolvingCache = cache;
			}
			return cache;
		}
		public static void ClearResolvingCache() {
			_ResolvingCache = null;
		}
		#endregion
	}
}
