/*
 * Answers type questions for code elements: what type an element has, what a type derives from,
 * which base member an override refers to, and which local declarations and extension methods are
 * visible from a position. Element types and base type lists are computed once and kept in shared
 * caches, and lookups that need temporary state (the lambda cache, the active project and language
 * flags) set it up at the start and undo it in finally blocks. Typedef fields are turned into
 * lightweight class elements whose primary ancestor is the aliased type, so the rest of the
 * resolver can treat them like ordinary classes.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using DevExpress.SolriNex.Common;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser
{
	public partial class SourceTreeResolver : ISourceTreeResolver
	{
		/// <summary>
		/// Returns the first element, from the enumeration of element and what SourceModelUtils
		/// yields from it, whose FirstNameRange equals nameRange, or null if none matches; only the
		/// first match is read from the enumerator.
		/// </summary>
		private IElement FindChildByNameRange(IElement element, SourceRange nameRange)
		{
			if (element == null)
				return null;
			IElementFilter filter = new PredicateElementFilter(delegate(IElement testElement)
			{
				if (testElement == null)
					return false;
				SourceRange range = testElement.FirstNameRange;
				return range == nameRange;
			});
			IEnumerable<IElement> members = SourceModelUtils.GetElementEnumerator(element, filter);
			System.Collections.Generic.IEnumerator<IElement> enumerator = members.GetEnumerator();
			if (!enumerator.MoveNext())
				return null;
			return enumerator.Current;
		}
		/// <summary>
		/// Works only for expressions: finds the first declaration the expression refers to and
		/// returns a type for it only when that declaration is a typedef field, otherwise null.
		/// </summary>
		private IElement ResolveTypeDefType(IElement type)
		{
			if (type == null)
				return null;
			IExpression typeExpr = type as IExpression;
			if (typeExpr == null)
				return null;
			IElement declElement = FindFirstDeclaration(typeExpr);
			if (declElement == null)
				return null;
			return ResolveTypeDefField(declElement);
		}
		/// <summary>
		/// Prefers a lightweight class built by CreateTypeForTypeDef; when that gives null, the
		/// field's declared type is resolved the normal way through ResolveElementType.
		/// </summary>
		private IElement ResolveTypeDefField(IElement typeDef)
		{
			IFieldElement field = typeDef as IFieldElement;
			if (field == null)
				return null;
			if (!field.IsTypeDef)
				return null;
			IElement type = CreateTypeForTypeDef(field);
			if (type != null)
				return type;
			return ResolveElementType(field);
		}
		/// <summary>
		/// Builds a class element named after the typedef, placed under the typedef's parent, whose
		/// primary ancestor is a type reference to the aliased type, so base type lookup on the
		/// alias reaches the aliased type. Returns null when the field is not a typedef
		/// declaration.
		/// </summary>
		private IElement CreateTypeForTypeDef(IFieldElement element)
		{
			if (element == null)
				return null;
			if (!IsTypeDefDeclaration(element))
				return null;
			LiteClassElement lite = new LiteClassElement(element.Name);
			lite.SetParent(element.Parent);
			// The ancestor is set only when the created reference is a
			// LiteTypeReferenceExpression; otherwise the class is returned without a primary
			// ancestor.
			LiteTypeReferenceExpression typeRef = (LiteModelUtils.CreateTypeReferenceExpression(element.Type) as LiteTypeReferenceExpression);
			if (typeRef != null)
				lite.SetPrimaryAncestor(typeRef);
			return lite;
		}

		/// <summary>
		/// Pointers, arrays and nullables are returned as their own type, and constructors and
		/// destructors resolve to the type that declares them. Anything else goes through its
		/// declaration: a declaration that is the element itself gives null, which ends resolution
		/// instead of looping, and a declaration that is a field (a typedef) is either wrapped as a
		/// class or resolved again recursively.
		/// </summary>
		private IElement DoResolveElementType(IElement element)
		{
			if (IsComplexPointer(element) || IsArray(element) || IsNullable(element))
				return element;
			IMethodElement methodElement = element as IMethodElement;
			if (methodElement != null)
			{
				if (methodElement.IsConstructor || methodElement.IsDestructor)
					return methodElement.ParentType;
			}
			IElement type = ResolveElementTypeDeclaration(element);
			if (type == null)
				return null;
			if (type == element)
				return null;
			// A fixed-size buffer field or local needs its resolved element type rebuilt as a type
			// reference before the field check below.
			type = ResolveFixedSizeBuffer(element, type);
			if (!(type is IFieldElement))
				return type;
			IElement typeForTypeDef = CreateTypeForTypeDef(type as IFieldElement);
			if (typeForTypeDef != null)
				return typeForTypeDef;
			return DoResolveElementType(type);
		}

		/// <summary>
		/// Looks at both fields and local variable declarations, since either can be a fixed-size
		/// buffer; any other element keeps the type unchanged.
		/// </summary>
		private IElement ResolveFixedSizeBuffer(IElement element, IElement type)
		{
			bool isFixedSizeBuffer = false;
			IFieldElement field = element as IFieldElement;
			if (field != null)
				isFixedSizeBuffer = field.IsFixedSizeBuffer;
			IVariableDeclarationStatement localVariable = element as IVariableDeclarationStatement;
			if (localVariable != null)
				isFixedSizeBuffer = localVariable.IsFixedSizeBuffer;
			if (isFixedSizeBuffer)
				return LiteModelUtils.CreateTypeReferenceExpression(type, true, false);
			return type;
		}

		private IElement ResolveElementTypeInternal(IElement element)
		{
			// Without a resolving cache every call resolves from scratch.
			IResolvingCache resolvingCache = GetResolvingCache();
			if (resolvingCache == null)
				return DoResolveElementType(element);
			if (resolvingCache.ContainsElementType(element))
				return resolvingCache.GetElementType(element);
			IElement type = null;
			// We add element with its NULL type to the cache here.
			// If the element and its type can not be resolved, we wouldn't try to find them again.
			// Otherwise, we would add the element with its correct type to the cache.
			resolvingCache.AddElementType(element, type);
			try
			{
				type = DoResolveElementType(element);
			}
			finally
			{
				// Because this runs in finally, an element whose resolution throws stays cached
				// with a null type, so later calls return null at once instead of retrying.
				resolvingCache.AddElementType(element, type);
			}
			return type;
		}

		private ITypeElement ResolveSystemXElement(IElement start)
		{
			return ResolveType(start, "System.Xml.Linq.XElement") as ITypeElement;
		}

		private ITypeElement ResolveSystemXDocument(IElement start)
		{
			return ResolveType(start, "System.Xml.Linq.XDocument") as ITypeElement;
		}

		private ITypeElement ResolveXNamespace(IElement start)
		{
			return ResolveType(start, "System.Xml.Linq.XNamespace") as ITypeElement;
		}

		/// <summary>
		/// Builds the constructed type IEnumerable&lt;XElement&gt; by activating the generic
		/// IEnumerable with an XElement type reference as its single type argument. Returns null
		/// when there is no element builder or when either type, or the reference to XElement,
		/// cannot be resolved.
		/// </summary>
		private ITypeElement ResolveSystemIEnumerableOfXElement(IElement start)
		{
			ElementBuilder builder = ParserServices.GetElementBuilder(start);
			if (builder == null)
				return null;
			ITypeElement enumerable = ResolveSystemGenericIEnumerable(start);
			if (enumerable == null)
				return null;
			ITypeElement xElement = ResolveSystemXElement(start);
			if (xElement == null)
				return null;
			ITypeReferenceExpression typeRefElement = LiteModelUtils.CreateTypeReferenceExpression(xElement);
			if (typeRefElement == null)
				return null;
			ITypeReferenceExpressionCollectionImpl templParams = new ITypeReferenceExpressionCollectionImpl();
			templParams.Add(typeRefElement);
			return GenericElementActivator.ActivateGenericElementIfNeeded(enumerable, templParams) as ITypeElement;
		}

		/// <summary>
		/// True only for a namespace element named exactly "System" that comes from a referenced
		/// assembly; namespaces declared in source never count.
		/// </summary>
		private bool IsSystemNamespace(IElement element)
		{
			if (element == null)
				return false;
			if (element.ElementType != LanguageElementType.Namespace)
				return false;
			if (!element.InReferencedAssembly || element.Name != "System")
				return false;
			return true;
		}

		/// <summary>
		/// A core type must come from a referenced assembly, have exactly the given simple name and
		/// sit directly in the referenced System namespace, so a source type named Object is not
		/// System.Object.
		/// </summary>
		private bool IsCoreType(ITypeElement type, string typeName)
		{
			if (type == null)
				return false;
			if (!type.InReferencedAssembly || type.Name != typeName)
				return false;
			return IsSystemNamespace(type.Parent);
		}

		private bool IsSystemObject(ITypeElement type)
		{
			return IsCoreType(type, "Object");
		}

		private bool IsSystemDelegate(ITypeElement type)
		{
			return IsCoreType(type, "Delegate");
		}

		private bool IsSystemMulticastDelegate(ITypeElement type)
		{
			return IsCoreType(type, "MulticastDelegate");
		}
		/// <summary>
		/// Returns the parent reference expression only when start is its Source, the qualifier on
		/// the left; when start is the member name of its parent, the result is null.
		/// </summary>
		private IReferenceExpression GetParentReferenceExpression(IElement start)
		{
			if (start == null)
				return null;
			IReferenceExpression parent = start.Parent as IReferenceExpression;
			if (parent == null || parent.Source != start)
				return null;
			return parent;
		}

		/// <summary>
		/// Handles both const fields and const local declarations; any other element kind gives
		/// false.
		/// </summary>
		private bool IsConst(IElement element)
		{
			if (element == null)
				return false;
			if (element is IFieldElement)
				return ((IFieldElement)element).IsConst;
			if (element is IVariableDeclarationStatement)
				return ((IVariableDeclarationStatement)element).IsConst;
			return false;
		}

		/// <summary>
		/// True as soon as one element can be reached through a type name rather than an instance:
		/// a static member, an enum member, a constant or a type declaration. An empty or null
		/// collection gives false.
		/// </summary>
		private bool ContainsTypeAccessedElement(IElementCollection elements)
		{
			if (elements == null)
				return false;
			int count = elements.Count;
			for (int i = 0; i < count; i++)
			{
				if (
					LiteModelUtils.IsStaticMember(elements[i]) ||
					LiteModelUtils.IsEnumElement(elements[i]) ||
					IsConst(elements[i]) ||
					LiteModelUtils.IsTypeDeclaration(elements[i])
					)
					return true;
			}
			return false;
		}

		/// <summary>
		/// Collects the members that own implicit local declarations; non-implicit locals and other
		/// elements are skipped, and implicit locals without a parent member add nothing. Returns a
		/// new, possibly empty collection, or null for null input.
		/// </summary>
		private IElementCollection GetMembersFromImplicitVariables(IElementCollection elements)
		{
			if (elements == null)
				return null;
			IElementCollection res = new IElementCollection();
			int count = elements.Count;
			for (int i = 0; i < count; i++)
			{
				IElement element = elements[i];
				if (elements[i] is ILocalDeclaration)
				{
					ILocalDeclaration local = (ILocalDeclaration)element;
					if (local.IsImplicit)
					{
						IMemberElement parentMember = local.ParentMember;
						if (parentMember != null)
							res.Add(parentMember);
					}
				}
			}
			return res;
		}

		/// <summary>
		/// First tries the whole dotted name; if that fails, walks the parts left to right. For
		/// "A.B.C" it tries the prefix built from "A", then the one built from it and "B", and so
		/// on; a prefix found by full name becomes the best element, otherwise the part is looked
		/// up as a declaration inside the current best element and the first match is kept. When a
		/// part matches neither way the walk stops and the list comes back empty. Null or empty
		/// names give null, not an empty list.
		/// </summary>
		private ArrayList ResolveUsingFullName(IElement start, string fullName)
		{
			if (fullName == null || fullName == string.Empty)
				return null;
			ArrayList res = new ArrayList();
			IElement foundElement = FindElementByFullName(start, fullName);
			if (foundElement != null)
			{
				res.Add(foundElement);
				return res;
			}
			string[] split = fullName.Split('.');
			string globalName = string.Empty;
			IElement bestElement = null;
			for (int i = 0; i < split.Length; i++)
			{
				string s = CutFullName(split[i]);
				if (i == 0)
					globalName = s;
				else
					globalName = GetFullName(new string[] { globalName, s });
				foundElement = FindElementByFullName(start, globalName);
				if (foundElement != null)
				{
					bestElement = foundElement;
				}
				else
				{
					IElementCollection declarations = FindDeclarationsInContext(bestElement, start as IExpression, null, s);
					if (declarations != null && declarations.Count > 0)
					{
						bestElement = declarations[0];
					}
					else
					{
						bestElement = null;
						break;
					}
				}
			}
			if (bestElement != null)
				res.Add(bestElement);
			return res;
		}

		/// <summary>
		/// A member counts as new when it is marked new, or when a base member asks for a virtual
		/// modifier and this member is neither virtual, abstract nor override, so it hides the base
		/// member rather than overriding it.
		/// </summary>
		private bool IsNewMember(IMemberElement target)
		{
			if (target == null)
				return false;
			if (target.IsNew)
				return true;
			bool expectedVirtualModifier = ParserServices.CheckBaseMemberVirtualModifier(target);
			return	(
				expectedVirtualModifier && 
				(
				!target.IsVirtual && 
				!target.IsAbstract && 
				!target.IsOverride
				)
				);
		}

		private IMemberElement GetBaseMember(ITypeElement type, IMemberElement target)
		{
			// The hashtable records base types already visited so inherited diamonds and cyclic
			// hierarchies are searched at most once per type.
			Hashtable types = new Hashtable();
			return GetBaseMember(types, type, target);
		}

		/// <summary>
		/// Depth-first search through the base types of type, in the order ResolveBaseTypes returns
		/// them.
		/// </summary>
		private IMemberElement GetBaseMember(Hashtable types, ITypeElement type, IMemberElement target)
		{
			ITypeElement[] baseTypes = ResolveBaseTypes(type);
			if (baseTypes == null || baseTypes.Length == 0)
				return null;
			IMemberElement foundMember = null;
			foreach (ITypeElement baseType in baseTypes)
			{
				if (types.ContainsKey(baseType))
					continue;
				types.Add(baseType, baseType);
				foundMember = FindBaseMemberDeclaration(baseType, target) as IMemberElement;
				if (foundMember != null)
				{
					// An abstract or virtual match is the base member. A match that hides its own
					// base with new stops the search along this branch, because members above it
					// are not overridden by target. A match that is neither continues the search
					// in that base type's ancestors.
					if (foundMember.IsAbstract || CheckBaseMemberVirtualModifier(foundMember))
						return foundMember;
					if (IsNewMember(foundMember))
						continue;
				}
				foundMember = GetBaseMember(types, baseType, target);
				if (foundMember != null)
					return foundMember;
			}
			return null;
		}

		/// <summary>
		/// A type counts as native unmanaged only when it belongs to a project, its language does
		/// not support implicit pointers, and it is not a ref or value class or struct. Such types
		/// get no implicit Object or ValueType base.
		/// </summary>
		private bool IsNativeUnmanagedType(ITypeElement type)
		{
			if (type == null)
				return false;
			IProjectElement project = type.Project;
			if (project == null)
				return false;
			if (ParserServices.SupportsImplicitPointers(type))
				return false;
			return !((type is IRefClassElement) || (type is IRefStructElement) || (type is IValueClassElement) || (type is IValueStructElement));
		}

		private void ResolveSecondaryAncestors(List<ITypeElement> collector, ITypeElement type)
		{
			if (type == null)
				return;
			ArrayList secondaryAncestorTypes = ResolveBaseTypesList(type, type.SecondaryAncestors);
			if (secondaryAncestorTypes == null || secondaryAncestorTypes.Count == 0)
				return;
			foreach (object foundObject in secondaryAncestorTypes)
			{
				ITypeElement foundType = foundObject as ITypeElement;
				if (foundType != null)
					collector.Add(foundType);
			}
		}

		/// <summary>
		/// Object itself and null have no base types. Enums and delegates declared in source get
		/// only their system base type and skip the rest. Other types list their resolved primary
		/// ancestor and then their secondary ancestors. A class or struct whose list holds only
		/// interfaces, or nothing, gets ValueType (structs) or Object inserted first, so class C :
		/// IDisposable gives Object then IDisposable; interfaces always get Object first.
		/// </summary>
		private ITypeElement[] ResolveBaseTypesInternal(ITypeElement type)
		{
			if (type == null)
				return new ITypeElement[] { };
			if (IsSystemObject(type))
				return new ITypeElement[] { };
			List<ITypeElement> res = new List<ITypeElement>();
			if (!type.InReferencedAssembly)
			{
				if (type is IEnumerationElement)
				{
					ITypeElement enumType = ResolveSystemEnumType(type);
					if (enumType != null)
						res.Add(enumType);
					return res.ToArray();
				}
				if (type is IDelegateElement)
				{
					ITypeElement delegateType = null;
					if (IsSystemMulticastDelegate(type))
						delegateType = ResolveSystemDelegateType(type);
					else
						delegateType = ResolveSystemMultiCastDelegateType(type);
					if (delegateType != null)
						res.Add(delegateType);
					return res.ToArray();
				}
			}
			ITypeReferenceExpression primaryAncestor = type.PrimaryAncestor;
			if (primaryAncestor != null)
			{
				ITypeElement foundType = ResolveExpression(primaryAncestor) as ITypeElement;
				if (foundType != null)
					res.Add(foundType);
			}
			ResolveSecondaryAncestors(res, type);
			if (!ContainsNonInterfaceTypes(res) && !(type is IInterfaceElement))
			{
				if (IsNativeUnmanagedType(type))
					return res.ToArray();
				ITypeElement systemObject = null;
				if (type is IStructElement)
					systemObject = ResolveSystemValueType(type);
				else
					systemObject = ResolveSystemObject(type);
				if (systemObject != null)
					res.Insert(0, systemObject);
			}
			if (type is IInterfaceElement)
			{
				ITypeElement systemObject = ResolveSystemObject(type);
				if (systemObject != null)
					res.Insert(0, systemObject);
			}
			return res.ToArray();
		}

		/// <summary>
		/// Returns an empty array for a null type but null when caching is switched off or the type
		/// has no entry, so callers can tell "not cached" from "no base types".
		/// </summary>
		private ITypeElement[] GetBaseTypesFromCache(ITypeElement type)
		{
			lock (this)
			{
				if (type == null)
					return new ITypeElement[] { };
				if (_BaseTypesCache == null)
					return null;
				object res = _BaseTypesCache[type];
				return res as ITypeElement[];
			}
		}

		/// <summary>
		/// The first list stored for a type stays; later additions for the same type are ignored,
		/// and nothing is stored while the cache is switched off.
		/// </summary>
		private void AddToBaseTypesCache(ITypeElement type, ITypeElement[] baseTypes)
		{
			lock (this)
			{
				if (type == null)
					return;
				if (_BaseTypesCache == null)
					return;
				if (_BaseTypesCache.ContainsKey(type))
					return;
				_BaseTypesCache.Add(type, baseTypes);
			}
		}

		/// <summary>
		/// Adds every transitive base type in depth-first preorder: a base type is added before its
		/// own bases. The hashtable drops duplicates reached through several paths, and any type
		/// matching startType or its generic template is skipped, so a cycle back to the starting
		/// type ends the walk.
		/// </summary>
		private void ResolveAllBaseTypes(ArrayList result, Hashtable hash, ITypeElement type, ITypeElement startType)
		{
			if (hash == null || result == null || type == null || startType == null)
				return;
			ITypeElement[] baseTypes = ResolveBaseTypes(type);
			int count = baseTypes.Length;
			for (int i = 0; i < count; i++)
			{
				ITypeElement baseType = baseTypes[i];
				if ((baseType != null) && !LiteTypeElement.CheckSameTypeReferenceOrGenericTemplate(baseType, startType) && !hash.ContainsKey(baseType))
				{
					hash.Add(baseType, baseType);
					result.Add(baseType);
					ResolveAllBaseTypes(result, hash, baseType, startType);
				}
			}
		}

		/// <summary>
		/// Uses the element's parent or current type as the type whose occurrences are excluded
		/// from the result.
		/// </summary>
		private void ResolveAllBaseTypes(ArrayList result, Hashtable hash, ITypeElement type)
		{
			ITypeElement parentType = GetParentOrCurrentType(type);
			ResolveAllBaseTypes(result, hash, type, parentType);
		}

		internal ILambdaActivationCache GetLambdaCache()
		{
			return _LambdaCache;
		}

		/// <summary>
		/// Only the outermost filtering call creates the lambda cache and gets true, so only it
		/// clears the cache afterwards; nested calls reuse the cache already in place and leave it
		/// alone.
		/// </summary>
		private bool StartMembersFilter()
		{
			if (_LambdaCache == null)
			{
				_LambdaCache = new LambaInfoCache();
				return true;
			}
			return false;
		}

		private void StopMembersFilter(bool clear)
		{
			if (clear)
				_LambdaCache = null;
		}

		private IElementCollection FilterMembers(IElement start, IElementCollection members, IExpressionCollection arguments, bool filterByArguments)
		{
			return FilterMembers(start, members, arguments, filterByArguments, false);
		}

		private IElementCollection FilterMembers(IElement start, IElementCollection members, IExpressionCollection arguments, bool filterByArguments, bool skipOverloadResolution)
		{
			return FilterMembers(start, members, arguments, filterByArguments, skipOverloadResolution, false);
		}

		/// <summary>
		/// All filtering is done by a MemberWithParametersFilter; the lambda cache lives for the
		/// whole Apply call and is released in finally even when filtering throws.
		/// </summary>
		private IElementCollection FilterMembers(IElement start, IElementCollection members, IExpressionCollection arguments, bool filterByArguments, bool skipOverloadResolution, bool checkExtensionMethod)
		{
			IElementCollectionFilter filter = ElementFilters.Method;
			bool cleanCache = StartMembersFilter();
			try
			{
				filter = new MemberWithParametersFilter(this, arguments, true)
				{
					SkipOverloadResolution = skipOverloadResolution,
					CheckExtensionMethod = checkExtensionMethod,
					ArgumentCanBeUnresolved = filterByArguments
				};

				IElementCollection filteredMethods = filter.Apply(members);
				if (filteredMethods == null || filteredMethods.Count == 0)
				{
					// In Visual Basic, parentheses also index, so when no member matches the
					// arguments as a call and filtering by arguments was requested, members whose
					// type has an indexer accepting the arguments are returned instead.
					if (IsInVisualBasic(start))
					{
						if (filterByArguments)
							return FilterMembersWithIndexersType(start, members, arguments);
					}
				}
				return filteredMethods;
			}
			finally
			{
				StopMembersFilter(cleanCache);
			}
		}

		/// <summary>
		/// Only members without parameters qualify: the arguments must then belong to an indexer on
		/// the member's resolved type, as found by FindIndexerDeclaration.
		/// </summary>
		private bool IsMemberWithIndexerType(IElement start, IElement member, IExpressionCollection arguments)
		{
			if (member == null)
				return false;
			IWithParameters withParameters = member as IWithParameters;
			if (withParameters != null && withParameters.Parameters != null && withParameters.Parameters.Count > 0)
				return false;
			IElement type = ResolveElementType(member);
			if (type == null)
				return false;
			IElement indexerDecl = FindIndexerDeclaration(start, type, arguments);
			if (indexerDecl == null)
				return false;
			return true;
		}

		private IElementCollection FilterMembersWithIndexersType(IElement start, IElementCollection members, IExpressionCollection arguments)
		{
			if (members == null || members.Count == 0)
				return IElementCollection.Empty;
			IElementCollection collector = new IElementCollection();
			foreach (IElement member in members)
			{
				if (IsMemberWithIndexerType(start, member, arguments))
					collector.Add(member);
			}
			return collector;
		}

		/// <summary>
		/// Follows BaseType while it is still an array type and returns the last array-typed
		/// reference reached; for a non-array reference the result is null.
		/// </summary>
		private ITypeReferenceExpression GetTopArrayTypeReferenceExpression(ITypeReferenceExpression typeRef)
		{
			if (typeRef == null || !typeRef.IsArrayType)
				return null;
			ITypeReferenceExpression currentTypeRef = typeRef.BaseType;
			ITypeReferenceExpression topTypeRef = typeRef;
			while (currentTypeRef != null && currentTypeRef.IsArrayType)
			{
				topTypeRef = currentTypeRef;
				currentTypeRef = currentTypeRef.BaseType;
			}
			return topTypeRef;
		}

		/// <summary>
		/// The arguments index the array only when their count equals the Rank of that array level
		/// and each one converts to System.Int32 under method argument rules; for a rank 2 array,
		/// two int arguments match and one does not.
		/// </summary>
		private bool IsArrayIndexer(ITypeReferenceExpression typeRef, IExpressionCollection arguments)
		{
			ITypeReferenceExpression a = GetTopArrayTypeReferenceExpression(typeRef);
			if (a == null)
				return false;
			if (arguments == null || arguments.Count != a.Rank)
				return false;
			foreach (IExpression expression in arguments)
			{
				IElement argType = ResolveType(expression);
				IElement expectedType = ResolveCoreType(expression, "System.Int32");
				if (!TypeComparer.HasConversion(this, expectedType, argType, expression, TypeConversionMode.MethodArgument))
					return false;
			}
			return true;
		}

		/// <summary>
		/// True when at least one listed type is not an interface; an empty or null list gives
		/// false, which is what makes ResolveBaseTypesInternal add Object.
		/// </summary>
		private bool ContainsNonInterfaceTypes(List<ITypeElement> types)
		{
			if (types == null || types.Count == 0)
				return false;
			int count = types.Count;
			for (int i = 0; i < count; i++)
			{
				if (!(types[i] is IInterfaceElement))
					return true;
			}
			return false;
		}

		private ITypeElement GetParentType(IElement element)
		{
			return FindParentType(element);
		}

		/// <summary>
		/// True only when the expression is the left side of an attribute item initializer and also
		/// lies inside a statement.
		/// </summary>
		private bool IsAttributeInitializerLeft(IExpression expression)
		{
			if (expression == null)
				return false;
			IAttributeVariableInitializer initializer = expression.GetParent(LanguageElementType.AttributeItemInitializer) as IAttributeVariableInitializer;
			if (initializer == null)
				return false;
			if (initializer.LeftSide != expression)
				return false;
			if (expression.GetParent(LanguageElementType.Statement) == null)
				return false;
			return true;
		}

		/// <summary>
		/// Same rule as for attribute initializers, but for the left side of an assignment
		/// expression found as an ancestor.
		/// </summary>
		private bool IsAttributeAssignmentLeft(IExpression expression)
		{
			if (expression == null)
				return false;
			IAssignmentExpression assignment = expression.GetParent(LanguageElementType.AssignmentExpression) as IAssignmentExpression;
			if (assignment == null)
				return false;
			if (assignment.LeftSide != expression)
				return false;
			if (expression.GetParent(LanguageElementType.Statement) == null)
				return false;
			return true;
		}

		/// <summary>
		/// Only a source that resolves to a delegate element yields a result: the Type declared on
		/// that delegate, resolved; anything else gives null.
		/// </summary>
		private IElement ResolveDelegateMethodCallType(IExpression source)
		{
			if (source == null)
				return null;
			IElement element = ResolveExpression(source);
			IDelegateElement dlgElement = element as IDelegateElement;
			if (dlgElement != null)
				return ResolveType(dlgElement.Type);
			return null;
		}

		/// <summary>
		/// Walks every descendant recursively, adding each local declaration in tree order; a
		/// method's implicit variable is added before its children.
		/// </summary>
		private void GetLocalDeclarations(IElement element, IElementCollection result)
		{
			if (element == null)
				return;
			if (element is IMethodElement)
			{
				IMethodElement method = (IMethodElement)element;
				if (method.HasImplicitVariable)
					result.Add(method.ImplicitVariable);
			}
			IEnumerable<IElement> children = element.AllChildren;
			if (children == null)
				return;
			foreach (IElement child in children)
			{
				if (ElementFilters.IsLocal(child))
					result.Add(child);
				GetLocalDeclarations(child, result);
			}
		}

		/// <summary>
		/// Builds the cache from every local declared anywhere under key, with name matching that
		/// follows the key's language case sensitivity.
		/// </summary>
		private LocalDeclarationCache CreateLocalDeclarationCache(IElement key)
		{
			if (key == null)
				return null;
			IElementCollection localDeclarations = new IElementCollection();
			GetLocalDeclarations(key, localDeclarations);
			return new LocalDeclarationCache(localDeclarations, IsLanguageCaseSensitive(key));
		}

		/// <summary>
		/// The nearest enclosing HTML attribute wins; otherwise it climbs through enclosing
		/// variable ancestors, as found by GetParent with the variable and method invocation
		/// element types, and returns the first one that is an ASPX tag, or null.
		/// </summary>
		private IElement GetParentAspxVariableOrHtmlAttribute(IElement start)
		{
			if (start == null)
				return null;
			HtmlAttribute parentAttr = start.GetParent(LanguageElementType.HtmlAttribute) as HtmlAttribute;
			if (parentAttr != null)
				return parentAttr;
			IBaseVariable parentVariable = start.GetParent(LanguageElementType.Variable, LanguageElementType.MethodInvocationExpression) as IBaseVariable;
			while (parentVariable != null)
			{
				if (parentVariable.IsAspxTag)
					return parentVariable;
				parentVariable = parentVariable.GetParent(LanguageElementType.Variable, LanguageElementType.MethodInvocationExpression) as IBaseVariable;
			}
			return null;
		}

		/// <summary>
		/// Locals are grouped by their container, chosen in this order: property, method, event,
		/// then ASPX tag or HTML attribute. Each container's cache is built on first request and
		/// reused; null is returned when no container exists or caching is switched off.
		/// </summary>
		private LocalDeclarationCache GetLocalDeclarationCache(IElement start)
		{
			lock (this)
			{
				if (start == null)
					return null;
				IElement parentElement = start.ParentProperty;
				if (parentElement == null)
					parentElement = start.ParentMethod;
				if (parentElement == null)
					parentElement = start.ParentEvent;
				if (parentElement == null)
				{
					IElement htmlLocation = GetParentAspxVariableOrHtmlAttribute(start);
					if (htmlLocation != null)
						parentElement = htmlLocation;
				}
				if (parentElement == null)
					return null;
				if (_LocalDeclarationCaches == null)
					return null;
				if (!_LocalDeclarationCaches.ContainsKey(parentElement))
					_LocalDeclarationCaches.Add(parentElement, CreateLocalDeclarationCache(parentElement));
				return (LocalDeclarationCache)_LocalDeclarationCaches[parentElement];
			}
		}

		/// <summary>
		/// Decides from the first declaration found: a variable that is not an implicit variable
		/// declaration is returned as found. Otherwise prototypes are added where the language has
		/// them and the matching member declarations are returned, and when there are none and the
		/// search is not limited to the current class, base types of the first declaration's parent
		/// type are searched by its name.
		/// </summary>
		private IElementCollection FindInstanceMemberDeclarations(IExpression element, IExpressionCollection arguments, bool searchOnlyInCurrentClass, bool filterByArguments)
		{
			IElementCollection declaration = FindDeclarationForQualifiedExpression(element, arguments, filterByArguments, false);
			if (declaration == null || declaration.Count == 0)
				return null;
			IElement el = declaration[0];
			string name = el.Name;
			ITypeElement parentType = el.ParentType;
			if (el is IBaseVariable)
			{
				IVariableDeclarationStatement variable = el as IVariableDeclarationStatement;
				if (variable == null || !variable.IsImplicit)
					return declaration;
			}
			declaration = AddPrototypesIfNeeded(element, declaration);
			IElementCollection members = GetMemberDeclarationsList(declaration);
			if (members != null && members.Count > 0)
				return members;
			if (!searchOnlyInCurrentClass)
			{
				Hashtable types = new Hashtable();
				bool checkInterfaces = CanCheckInterfaces(parentType);
				return FindMethodDeclarationsInBaseTypes(types, element, parentType, name, arguments, filterByArguments, checkInterfaces);
			}
			return null;
		}

		/// <summary>
		/// In languages with prototypes and implementations, each method definition is replaced by
		/// its prototypes when any are found, and kept otherwise; other elements pass through
		/// unchanged.
		/// </summary>
		private IElementCollection AddPrototypesIfNeeded(IElement start, IElementCollection declarations)
		{
			if (declarations == null)
				return null;
			if (!ParserServices.SupportsPrototypesAndImplementations(start))
				return declarations;
			IElementCollection result = new IElementCollection();
			foreach (IElement duplicatedElement in declarations)
			{
				IMethodElement methodDef = duplicatedElement as IMethodElement;
				if (methodDef != null)
				{
					IMethodPrototypeElement[] prototypes = FindPrototypes(methodDef);
					if (prototypes != null)
						result.AddRange(prototypes);
					else
						result.Add(methodDef);
				}
				else
				{
					result.Add(duplicatedElement);
				}
			}
			return result;
		}

		private IElementCollection FindExtensionMethodDeclarations(IExpression element, IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup)
		{
			if (element == null)
				return null;
			return FindExtensionMethods(element, arguments, filterByArguments, resolveMethodGroup);
		}

		/// <summary>
		/// Gets candidates by name from the project index for one namespace, then keeps those that
		/// the expression and arguments can use; an empty index result gives null.
		/// </summary>
		private IElementCollection FindExtensionMethodsInNamespace(IExpression expression, IProjectElement project, string namespaceFullName, string name, IExpressionCollection arguments, bool isCaseSensitive, bool filterByArguments, bool resolveMethodGroup)
		{
			if (project == null)
				return null;
			IElementCollection collection = project.FindExtensionMethods(namespaceFullName, name, isCaseSensitive);
			if (collection == null || collection.Count == 0)
				return null;
			return FilterExtensionMethods(collection, expression, arguments, filterByArguments, resolveMethodGroup);
		}

		private IElementCollection FindExtensionMethods(IExpression expression, IExpressionCollection arguments, bool filterByArguments, bool resolveMethodGroup)
		{
			if (expression == null)
				return null;
			// The active project and language flags are shared fields read by deeper lookups, so
			// they are set for this expression inside the lock and restored in finally, letting
			// nested or later calls see their own values again.
			lock (this)
			{
				WeakReference prevActiveProject = _ActiveProject;
				bool? prevCaseSensitiveLanguage = _IsCaseSensitiveLanguage;
				bool? prevVisualBasicLanguage = _IsInVisualBasic;
				IProjectElement project = GetProject(expression);
				if (project == null)
					return null;
				_ActiveProject = new WeakReference(project);
				_IsCaseSensitiveLanguage = ParserServices.IsCaseSensitiveLanguage(expression);
				_IsInVisualBasic = ParserServices.IsInVisualBasic(expression);
				try
				{
					IElementCollection collection = null;

					bool isCaseSensitive = IsLanguageCaseSensitive(expression);
					INamespaceElement parentNs = GetParentNamespace(expression);
					string name = LiteModelUtils.GetSignaturePart(expression, false);
					// Search order: each enclosing namespace from innermost outward, then the
					// project root namespace where supported, then the global namespace passed as
					// null, then referenced namespaces. The first non-empty result wins, so nearer
					// extension methods hide farther ones.
					while (parentNs != null)
					{
						collection = FindExtensionMethodsInNamespace(expression, project, parentNs.FullName, name, arguments, isCaseSensitive, filterByArguments, resolveMethodGroup);
						if (collection != null && collection.Count > 0)
							return collection;
						parentNs = GetParentNamespace(parentNs);
					}
					if (project.SupportsRootNamespace)
					{
						collection = FindExtensionMethodsInNamespace(expression, project, project.RootNamespace, name, arguments, isCaseSensitive, filterByArguments, resolveMethodGroup);
						if (collection != null && collection.Count > 0)
							return collection;
					}
					collection = FindExtensionMethodsInNamespace(expression, project, null, name, arguments, isCaseSensitive, filterByArguments, resolveMethodGroup);
					if (collection != null && collection.Count > 0)
						return collection;
					collection = FindExtensionMethodsInReferencedNamespaces(project, expression, arguments, filterByArguments, isCaseSensitive, resolveMethodGroup);
					if (collection != null && collection.Count > 0)
						return collection;
					return null;
				}
				finally
				{
					_ActiveProject = prevActiveProject;
					_IsCaseSensitiveLanguage = prevCaseSensitiveLanguage;
					_IsInVisualBasic = prevVisualBasicLanguage;
				}
			}
		}

		/// <summary>
		/// Looks up by the element's Name in the root namespace, or with a null namespace when the
		/// project has no root namespace, and filters the candidates like the other extension
		/// method searches.
		/// </summary>
		private IElementCollection FindExtensionMethodsInRootNamespace(IProjectElement activeProject, IExpression element, IExpressionCollection arguments, bool filterByArguments, bool isCaseSensitive, bool resolveMethodGroup)
		{
			if (activeProject == null || element == null)
				return null;
			string rootNamespace = activeProject.SupportsRootNamespace ? activeProject.RootNamespace : null;
			IElementCollection collection = activeProject.FindExtensionMethods(rootNamespace, element.Name, isCaseSensitive);
			if (collection == null || collection.Count == 0)
				return null;
			return FilterExtensionMethods(collection, element, arguments, filterByArguments, resolveMethodGroup);
		}
	}
}
