/*
 * Resolves names and expressions in a parsed source tree to the elements that declare them. The
 * search moves outward from a start element through enclosing types and their bases, enclosing
 * namespaces, the project's default and root namespaces, and referenced assemblies, and it covers
 * aspx, XAML and script files tied to the start element's file. Every project lookup goes through
 * GetProject, which prefers the start element's own project and otherwise uses an active project
 * held by a weak reference. Whether a lookup is case sensitive follows the start element's
 * language unless a preset flag overrides it. Full-name lookups are memoized in a lock-guarded
 * table, and module lists are memoized in the resolving cache when one exists.
 */
using System;

using DevExpress.SolriNex.Common.Collections;
using DevExpress.ZenmeRix.Reflection;

namespace DevExpress.SolriNex.StructuralParser {
	public partial class SourceTreeResolver : ISourceTreeResolver {
		/// <summary>
		/// Dot, at-sign and bracket are kept in both string and char form; CHAR_Dot splits a root
		/// namespace into its parts and joins a XAML namespace to an element name.
		/// </summary>
		private const string STR_Dot = ".";
		private const string STR_Char = "char";
		private const string STR_SystemType = "System.Type";
		private const string STR_SystemTypedReference = "System.TypedReference";
		private const char CHAR_Dot = '.';
		private const char CHAR_At = '@';
		private const char CHAR_OpenBracket = '[';
		private const string STR_At = "@";
		private const string STR_OpenBracket = "[";

		/// <summary>
		/// Held weakly, so the resolver does not keep a project alive; GetProject reads its Target
		/// only when the start element has no project, and a collected target yields null.
		/// </summary>
		private System.WeakReference _ActiveProject;
		/// <summary>
		/// Null means unknown, so IsLanguageCaseSensitive and IsInVisualBasic ask the language
		/// service or ParserServices for each element; once a value is set, it applies to every
		/// element.
		/// </summary>
		private bool? _IsCaseSensitiveLanguage;
		private bool? _IsInVisualBasic;
		private readonly SourceTreeResolverOptions _Options;
		private readonly ISourceModelService _SourceModelService;
		private readonly ILanguageService _LanguageService;
		private System.Collections.Hashtable _BaseTypesCache;
		private System.Collections.Hashtable _NamedArgumentsCache;
		private System.Collections.Hashtable _LocalDeclarationCaches;
		private System.Collections.Hashtable _ImplicitElements;
		/// <summary>
		/// Memo for FindElementByFullName. Misses are stored too, so a hit is decided by Contains
		/// rather than by the stored value. While the table is null, every lookup goes straight to
		/// the project.
		/// </summary>
		private System.Collections.Hashtable _FullNameCache;
		private int _ResolveCounter;
		private ResolverDeclarationsCache _DeclarationsCache;
		private IElement _ElementDeclaration;
		private IElement _DynamicTypeElement;
		private IResolvingCache _ResolvingCache;
		private ILambdaActivationCache _LambdaCache;

		public SourceTreeResolver()
			: this(SourceTreeResolverOptions.Default) { }

		public SourceTreeResolver(SourceTreeResolverOptions options)
			: this(options, ParserServices.SourceModelService, ParserServices.LanguageService) { }

		public SourceTreeResolver(SourceTreeResolverOptions options, ILanguageService languageService)
			: this(options, ParserServices.SourceModelService, languageService) { }
		/// <summary>
		/// Guards only _FullNameCache; GetProject locks on the instance itself, so the two locks
		/// are independent.
		/// </summary>
		private readonly object _FullNameCacheLock = new object();
		/// <summary>
		/// All three dependencies are required and checked up front; the shorter constructors fill
		/// them from SourceTreeResolverOptions.Default and ParserServices. Caches and language
		/// flags stay null here.
		/// </summary>
		public SourceTreeResolver(SourceTreeResolverOptions options, ISourceModelService sourceModelService, ILanguageService languageService) {
			if (options == null)
				throw new ArgumentNullException("options");
			if (sourceModelService == null)
				throw new ArgumentNullException("sourceModelService");
			if (languageService == null)
				throw new ArgumentNullException("languageService");

			_Options = options;
			_SourceModelService = sourceModelService;
			_LanguageService = languageService;
		}

		/// <summary>
		/// Resolves the indexer's source expression to a type and then delegates; a null
		/// expression, a null source or a source that cannot be resolved gives null.
		/// </summary>
		private IElement FindIndexerDeclaration(IIndexerExpression expression) {
			if (expression == null)
				return null;

			IExpression source = expression.Source;
			if (source == null)
				return null;

			IElement sourceType = ResolveExpression(source);
			if (sourceType == null)
				return null;

			return FindIndexerDeclaration(sourceType, expression);
		}
		/// <summary>
		/// Passes the indexer expression itself as the start element, so the indexer search in
		/// FindIndexer begins at the indexing site.
		/// </summary>
		private IElement FindIndexerDeclaration(IElement sourceType, IIndexerExpression expression) {
			if (expression == null)
				return null;

			return FindIndexerDeclaration(expression, sourceType, expression.Arguments);
		}
		/// <summary>
		/// The result depends on the shape of the source. A type reference yields its resolved base
		/// type, but only when IsArrayIndexer accepts the arguments. An array element yields its
		/// BaseType, so indexing an int array gives int. A dynamic type yields the shared dynamic
		/// element. An ordinary type searches its indexers with the arguments, and anything else
		/// gives null.
		/// </summary>
		private IElement FindIndexerDeclaration(IElement start, IElement source, IExpressionCollection arguments) {
			if (source == null || arguments == null)
				return null;

			ITypeReferenceExpression typeReference = source as ITypeReferenceExpression;
			if (typeReference != null) {
				if (!IsArrayIndexer(typeReference, arguments))
					return null;
				return ResolveExpression(typeReference.BaseType);
			}

			IArrayTypeElement array = source as IArrayTypeElement;
			if (array != null)
				return array.BaseType;

			if (source is IDynamicTypeElement)
				return DynamicTypeElement;

			ITypeElement type = source as ITypeElement;
			if (type != null)
				return FindIndexer(start, type, arguments);

			return null;
		}
		private bool IsInVisualBasic(IElement element) {
			if (_IsInVisualBasic.HasValue)
				return _IsInVisualBasic.Value;
			return ParserServices.IsInVisualBasic(element);
		}
		private bool IsLanguageCaseSensitive(IElement element) {
			if (_IsCaseSensitiveLanguage.HasValue)
				return _IsCaseSensitiveLanguage.Value;
			return LanguageService.IsLanguageCaseSensitive(element);
		}
		private string GetSimpleName(IElement element) {
			return LiteModelUtils.GetSimpleName(GetProject(element), element);
		}
		/// <summary>
		/// Elements that carry a resolve point are looked up from that point instead of from their
		/// own position; all other elements act as their own point.
		/// </summary>
		private IElement GetResolvePoint(IElement element) {
			IHasResolvePoint member = element as IHasResolvePoint;
			if (member != null)
				return member.ResolvePoint;
			return element;
		}
		/// <summary>
		/// Keeps the leading run of characters that the language service accepts as identifier
		/// characters and stops at the first one it rejects. If '&lt;' is rejected,
		/// "List&lt;int&gt;" gives "List"; a name whose first character is rejected gives an empty
		/// string.
		/// </summary>
		private string CutFullName(string name) {
			if (name == null || name.Length == 0)
				return string.Empty;
			System.Text.StringBuilder builder = new System.Text.StringBuilder();
			for (int i = 0; i < name.Length; i++) {
				char c = name[i];
				if (!LanguageService.IsTrailingIdentifierChar(c))
					break;
				builder.Append(c);
			}
			return builder.ToString();
		}
		/// <summary>
		/// Only ITypeElement values can pass; the name comparison against "String" is left to
		/// IsCoreType.
		/// </summary>
		private bool IsSystemString(IElement type) {
			if (type == null)
				return false;
			ITypeElement typeElement = type as ITypeElement;
			if (typeElement == null)
				return false;
			return IsCoreType(typeElement, "String");
		}
		/// <summary>
		/// Tries implicit conversions in a fixed order and returns the first pairing that
		/// ChooseAppropriateType accepts. Each implicit type of the first operand is tried first
		/// against the second operand as is, then against each implicit type of the second. After
		/// all of those, the first operand as is is tried against each implicit type of the second.
		/// A null operand, or no accepted pairing, gives null.
		/// </summary>
		private IElement ChooseAppropriateImplicitType(IElement expression, IElement firstType, IElement secondType) {
			if (firstType == null || secondType == null)
				return null;

			IElementCollection firstImplicitTypes = LiteModelUtils.GetImplicitTypes(this, firstType);
			IElementCollection secondImplicitTypes = LiteModelUtils.GetImplicitTypes(this, secondType);
			if (firstImplicitTypes != null) {
				foreach (IElement firstImplicitType in firstImplicitTypes) {
					IElement typeToBinary = ChooseAppropriateType(expression, firstImplicitType, secondType);
					if (typeToBinary != null)
						return typeToBinary;
					if (secondImplicitTypes == null)
						continue;
					foreach (IElement secondImplicitType in secondImplicitTypes) {
						typeToBinary = ChooseAppropriateType(expression, firstImplicitType, secondImplicitType);
						if (typeToBinary != null)
							return typeToBinary;
					}
				}
			}
			if (secondImplicitTypes != null) {
				foreach (IElement secondImplicitType in secondImplicitTypes) {
					IElement typeToBinary = ChooseAppropriateType(expression, firstType, secondImplicitType);
					if (typeToBinary != null)
						return typeToBinary;
				}
			}
			return null;
		}
		/// <summary>
		/// Derives the result type of a binary operator; when one side is missing, the other side
		/// is returned. For two primitive types the result is a promoted primitive. Otherwise a
		/// string on either side wins, with the first side checked first, and two pointer types
		/// give Int64. Any other pair gives null, which leaves ChooseAppropriateImplicitType free
		/// to try conversions.
		/// </summary>
		private IElement ChooseAppropriateType(IElement expression, IElement firstType, IElement secondType) {
			if (firstType == null && secondType == null)
				return null;
			if (firstType == null)
				return secondType;
			if (secondType == null)
				return firstType;

			if (PrimitiveTypeUtils.IsPrimitiveType(firstType.FullName) && PrimitiveTypeUtils.IsPrimitiveType(secondType.FullName)) {
				PrimitiveType type = PrimitiveType.None;
				PrimitiveType firstTypeType = PrimitiveTypeUtils.ToPrimitiveType(firstType);
				PrimitiveType secondTypeType = PrimitiveTypeUtils.ToPrimitiveType(secondType);
				// The operator itself is not inspected: any DateTime-with-DateTime pair resolves
				// to System.TimeSpan. Without a language service, PromoteTypes decides; in Visual
				// Basic two Object operands stay Object; in every other case ParserServices
				// supplies the language's rule.
				if (firstTypeType == PrimitiveType.DateTime && secondTypeType == PrimitiveType.DateTime)
					return ResolveType(expression, "System.TimeSpan");
				else if (LanguageService == null)
					type = PrimitiveTypeUtils.PromoteTypes(firstType, secondType);
				else if (LanguageService.IsInVisualBasic(expression) && firstTypeType == PrimitiveType.Object && secondTypeType == PrimitiveType.Object)
					type = PrimitiveType.Object;
				else
					type = ParserServices.GetBinaryOperatorType(expression, firstTypeType, secondTypeType);
				// Resolve turns the chosen PrimitiveType back into a type element in the context
				// of the expression.
				return Resolve(expression, type);
			} else if (IsSystemString(firstType))
				return firstType;
			else if (IsSystemString(secondType))
				return secondType;
			else if (IsPointer(firstType) && IsPointer(secondType))
				return Resolve(expression, PrimitiveType.Int64);
			else
				return null;
		}
		/// <summary>
		/// Only type reference expressions flagged as pointer types count; other element kinds give
		/// false.
		/// </summary>
		private bool IsPointer(IElement element) {
			if (element == null)
				return false;
			ITypeReferenceExpression typeExpression = element as ITypeReferenceExpression;
			if (typeExpression == null)
				return false;
			return typeExpression.IsPointerType;
		}
		/// <summary>
		/// A primitive operand is promoted according to the unary operator through PromoteType; a
		/// non-primitive operand type is returned unchanged.
		/// </summary>
		private IElement ChooseAppropriateType(IUnaryOperatorExpression expression, IElement firstType) {
			if (firstType == null)
				return null;
			if (PrimitiveTypeUtils.IsPrimitiveType(firstType.FullName)) {
				PrimitiveType type = PrimitiveTypeUtils.PromoteType(firstType, expression.UnaryOperator);
				return Resolve(expression, type);
			} else
				return firstType;
		}
		/// <summary>
		/// Both assembly helpers return null when no AssemblyReferenceManager instance exists,
		/// instead of failing.
		/// </summary>
		private AssemblyReference GetAssembly(string path) {
			AssemblyReferenceManager manager = AssemblyReferenceManager.Instance;
			if (manager == null)
				return null;
			return manager.GetAssemblyReference(path);
		}
		private AssemblyReferenceCollection GetAllAssemblies() {
			AssemblyReferenceManager manager = AssemblyReferenceManager.Instance;
			if (manager == null)
				return null;
			AssemblyReferenceCollection assemblies = manager.Assemblies;
			return assemblies;
		}
		/// <summary>
		/// The start element's own project always wins, and the weak active project is only a
		/// fallback. The whole read happens under a lock on this instance.
		/// </summary>
		private IProjectElement GetProject(IElement start) {
			lock (this) {
				if (start != null) {
					IProjectElement project = start.Project;
					if (project != null)
						return project;
				}
				if (_ActiveProject == null)
					return null;
				return _ActiveProject.Target as IProjectElement;
			}
		}
		/// <summary>
		/// Applies only to fields that are aspx tags; their parent type is the page class named by
		/// the aspx file, not any type in the tree.
		/// </summary>
		private ITypeElement GetAspControlFieldParentType(IElement element) {
			if (element == null)
				return null;
			IFieldElement field = element.GetParent(LanguageElementType.Field) as IFieldElement;
			if (field == null || !field.IsField || !field.IsAspxTag)
				return null;
			return GetAspPageClass(field.FirstFile as SourceFile, field.Project);
		}
		/// <summary>
		/// Only members named FictiveMethod are mapped to the page class of their aspx file; all
		/// other members give null.
		/// </summary>
		private ITypeElement GetAspPageClass(IMemberElement member) {
			if (member == null || member.Name != "FictiveMethod")
				return null;
			return GetAspPageClass(member.FirstFile as SourceFile, member.Project);
		}
		/// <summary>
		/// Looks the page class up by its full name in the project. A non-aspx file, an empty page
		/// class name, or a result that is not a type gives null.
		/// </summary>
		private ITypeElement GetAspPageClass(SourceFile file, IProjectElement project) {
			if (file == null || project == null)
				return null;
			if (!SourceModelUtils.IsAspxFile(file))
				return null;
			string pageClassName = ProjectSourceModelCache.GetAspxPageClassName(file);
			if (string.IsNullOrEmpty(pageClassName))
				return null;
			return project.FindElementByFullName(pageClassName) as ITypeElement;
		}
		/// <summary>
		/// Tries several sources in order: the element's declared parent type; for an element
		/// outside any member, the page class of an aspx-tag field; the page class of a
		/// FictiveMethod member; and finally the type named by the member's name qualifier. The
		/// last step is skipped when the element is that qualifier or lies inside it, so the
		/// qualifier is never resolved from its own position.
		/// </summary>
		private ITypeElement GetParentTypeForElement(IElement element) {
			if (element == null)
				return null;

			ITypeElement result = element.ParentType;
			if (result != null)
				return result;
			IMemberElement member = element.ParentMember;
			if (member == null)
				return GetAspControlFieldParentType(element);
			result = GetAspPageClass(member);
			if (result != null)
				return result;
			IExpression qualifier = member.NameQualifier;
			if (qualifier == null)
				return null;
			if (qualifier == element || element.IsParentedBy(qualifier))
				return null;
			return FindFirstDeclaration(member.NameQualifier) as ITypeElement;
		}
		/// <summary>
		/// Prefers the namespace that the full-name lookup returns for the parent namespace's full
		/// name. The syntactic parent is used only when that lookup finds nothing, or finds
		/// something that is not a namespace.
		/// </summary>
		private INamespaceElement GetParentNamespace(IElement element) {
			if (element == null)
				return null;
			INamespaceElement result = element.ParentNamespace;
			if (result == null)
				return null;

			INamespaceElement actual = FindElementByFullName(element, result.FullName) as INamespaceElement;
			if (actual == null)
				return result;
			return actual;
		}
		#region TS115611
		/// <summary>
		/// Only method reference expressions yield arguments here; any other expression gives null.
		/// </summary>
		private IExpressionCollection GetArguments(IExpression expression) {
			IMethodReferenceExpression methodReference = expression as IMethodReferenceExpression;
			if (methodReference == null)
				return null;
			return ArgumentsHelper.GetArguments(methodReference);
		}
		#endregion
		#region TS137293
		/// <summary>
		/// Acts only when the options allow searching assemblies, and only for elements with an
		/// assembly model; source elements are left untouched.
		/// </summary>
		private void CompleteElementIfNeeded(IElement element) {
			if (element == null)
				return;

			if (Options.SearchInAssemblies) {
				IAssemblyModel model = element.AssemblyModel;
				if (model != null)
					model.CompleteElementIfNeeded(element);
			}
		}
		private void CompleteElementsIfNeeded(IElement[] elements) {
			if (elements == null)
				return;

			for (int i = 0; i < elements.Length; i++)
				CompleteElementIfNeeded(elements[i]);
		}
		#endregion
		/// <summary>
		/// With no element or no project, a plain Module type filter is used; otherwise the project
		/// supplies its filter for directly visible members.
		/// </summary>
		private IElementFilter GetModuleFilter(IElement element) {
			if (element == null)
				return new ElementTypeFilter(LanguageElementType.Module);

			IProjectElement project = GetProject(element);
			if (project == null)
				return new ElementTypeFilter(LanguageElementType.Module);

			return project.GetDirectlyVisibleMembersFilter();
		}
		/// <summary>
		/// Collects only the direct children that pass the filter, then completes each
		/// assembly-backed child before returning the collection.
		/// </summary>
		private IElementCollection GetElementModules(IElement parent) {
			if (parent == null)
				return null;
			IElementFilter filter = GetModuleFilter(parent);
			IElementCollection result = ElementCollector.CollectDirectChildren(parent, filter);
			CompleteElementsIfNeeded((IElement[])result.ToArray(typeof(IElement)));
			return result;
		}
		/// <summary>
		/// When a resolving cache exists, the result for each parent is computed once and then
		/// served from the cache; without a cache, every call recomputes it.
		/// </summary>
		private IElementCollection GetModules(IElement parent) {
			if (parent == null)
				return null;
			IResolvingCache cache = GetResolvingCache();
			if (cache == null)
				return GetElementModules(parent);

			if (cache.ContainsElementModules(parent))
				return cache.GetElementModules(parent);

			IElementCollection result = GetElementModules(parent);
			cache.AddElementModules(parent, result);
			return result;
		}
		private IElement FindElementByFullName(IProjectElement project, string fullName, bool isCaseSensitive) {
			if (project == null || fullName == null)
				return null;
			lock (_FullNameCacheLock) {
				if (_FullNameCache == null)
					return project.FindElementByFullName(fullName, true, true, isCaseSensitive);
				IElement found = null;
				string projectName = string.Empty;
				if (!string.IsNullOrEmpty(project.Name))
					projectName = project.Name;
				// The key is the project name, a space, then the full name: project "App" and
				// "A.B.C" give "App A.B.C". An unnamed project gets an empty prefix, which gives "
				// A.B.C".
				string cacheKey = projectName + " " + fullName;
				if (_FullNameCache.Contains(cacheKey))
					found = _FullNameCache[cacheKey] as IElement;
				else {
					found = project.FindElementByFullName(fullName, true, true, isCaseSensitive);
					_FullNameCache[cacheKey] = found;
				}
				return found;
			}
		}
		private IElement FindElementInsideNamespace(IProjectElement project, string fullName, string name, bool isCaseSensitive) {
			if (project == null)
				return null;
			return project.FindElementInsideNamespace(fullName, name, isCaseSensitive);
		}
		private IElement FindInDefaultNamespace(IProjectElement project, string name, bool isCaseSensitive) {
			if (project == null)
				return null;
			return project.FindElementInsideDefaultNamespace(name, isCaseSensitive);
		}
		/// <summary>
		/// Searches the project's referenced assemblies by full name; whether found assembly
		/// elements are cached is taken from the options.
		/// </summary>
		private IElement FindInProjectByFullName(IElement start, string fullName, bool caseSensitive) {
			if (start == null || fullName == null || fullName == string.Empty)
				return null;

			IProjectElement project = GetProject(start);
			if (project == null)
				return null;

			bool cacheElementsFromAssemblies = Options.CacheElementsFromAssemblies;
			return project.FindByFullNameInsideAssemblies(fullName, cacheElementsFromAssemblies, caseSensitive);
		}
		/// <summary>
		/// Combines the full name of the nearest enclosing namespace with the simple name and
		/// searches the assemblies for that; an element outside any namespace gives null.
		/// </summary>
		private IElement FindInProjectBySimpleName(IElement start, string name, bool caseSensitive) {
			if (start == null || name == null || name == string.Empty)
				return null;

			INamespaceElement elementNamespace = start.GetParent(LanguageElementType.Namespace) as INamespaceElement;
			if (elementNamespace == null)
				return null;

			string fullName = GetFullName(new string[] { elementNamespace.FullName, name });
			return FindInProjectByFullName(start, fullName, caseSensitive);
		}
		#region TS99924
		/// <summary>
		/// Compares only the simple assembly name, ignoring case: everything from the first comma
		/// on is dropped, so "MyLib, Culture=neutral" matches an assembly named "mylib". An element
		/// with no assembly model or no assembly is accepted.
		/// </summary>
		private bool CheckAssembly(NamespaceInfo info, IElement element) {
			IAssemblyModel model = element.AssemblyModel;
			if (model == null || model.Assembly == null)
				return true;
			string assemblyName = info.AssemblyName;
			int i = assemblyName.IndexOf(',');
			if (i >= 0)
				assemblyName = assemblyName.Substring(0, i);
			return string.Compare(model.Assembly.Name, assemblyName, true) == 0;
		}
		/// <summary>
		/// Tries the namespaces in order, appending a dot and the element name to each one. A hit
		/// is returned when its namespace entry names no assembly or passes CheckAssembly;
		/// otherwise the next namespace is tried.
		/// </summary>
		private IElement FindDeclarationInsideNamespaces(System.Collections.Generic.IEnumerable<NamespaceInfo> namespaces, IElement element, string elementName) {
			if (namespaces == null || element == null || string.IsNullOrEmpty(elementName))
				return null;
			string xmlns;
			IElement result;
			foreach (NamespaceInfo info in namespaces) {
				xmlns = info.NamespaceName + CHAR_Dot + elementName;
				result = FindElementByFullName(element, xmlns);
				if (result != null) {
					if (string.IsNullOrEmpty(info.AssemblyName))
						return result;
					if (CheckAssembly(info, result))
						return result;
				}
			}
			return null;
		}
		/// <summary>
		/// A XAML element is resolved by stripping its tag prefix and searching the namespaces
		/// mapped for that element.
		/// </summary>
		private IElement FindIfXamlFile(IElement element) {
			if (element == null)
				return null;
			if (!SourceModelUtils.IsXamlFile(element.FirstFile))
				return null;
			string xmlns = SourceModelUtils.GetXamlNameWithoutQualifier(element.Name);
			System.Collections.Generic.IEnumerable<NamespaceInfo> namespaces = XamlNamespaceHelper.GetNamespacesForElement(element);
			return FindDeclarationInsideNamespaces(namespaces, element, xmlns);
		}
		/// <summary>
		/// When an aspx tag prefix maps to a source file, that file's page base type is returned
		/// first; otherwise the tag name without its prefix is searched in the registered
		/// namespaces.
		/// </summary>
		private IElement FindAspxDeclaration(IElement element) {
			if (element == null)
				return null;
			if (!SourceModelUtils.IsAspxFile(element.FirstFile))
				return null;
			string xmlns = SourceModelUtils.GetXamlNameWithoutQualifier(element.Name);
			SourceFile file = AspxNamespaceHelper.GetTagPrefixSrcFile(element);
			if (file != null) {
				string pageBaseType = file.AspPageBaseType;
				IElement pageBaseTypeElement = ResolveType(element, pageBaseType);
				if (pageBaseTypeElement != null)
					return pageBaseTypeElement;
			}
			System.Collections.Generic.IEnumerable<NamespaceInfo> namespaces = AspxNamespaceHelper.GetNamespacesForElement(element);
			return FindDeclarationInsideNamespaces(namespaces, element, xmlns);
		}
		#endregion
		private bool IsClassOrStruct(IElement element) {
			return (element is IClassElement) || (element is IStructElement);
		}
		/// <summary>
		/// Returns the first resolved base, in list order, that is a class or struct; interfaces
		/// and other kinds are skipped.
		/// </summary>
		private IElement FindAncestorClassOrStruct(IElement element, ITypeReferenceExpressionCollection bases) {
			System.Collections.ArrayList resolvedBaseTypes = ResolveBaseTypesList(element, bases);
			if (resolvedBaseTypes == null)
				return null;
			for (int i = 0; i < resolvedBaseTypes.Count; i++) {
				IElement baseType = resolvedBaseTypes[i] as IElement;
				if (IsClassOrStruct(baseType))
					return baseType;
			}
			return null;
		}
		/// <summary>
		/// Narrows the type's members by the member's signature part, then leaves the final choice
		/// among the candidates to FindMatchingMember.
		/// </summary>
		private IElement FindBaseMemberDeclaration(ITypeElement type, IMemberElement member) {
			if (type == null)
				return null;
			string partialSignature = LiteModelUtils.GetSignaturePart(member);
			IMemberElementCollection children = type.Members;
			if (children == null || children.Count == 0)
				return null;
			IElementCollection members = LiteModelUtils.FindElements(children, partialSignature);
			return FindMatchingMember(members, member);
		}
		private IElement FindInTheCurrentType(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;
			if (start.InReferencedAssembly)
				return null;

			ITypeElement startType = GetParentOrCurrentType(start);
			if (startType == null)
				return null;

			IElement element = LiteModelUtils.FindTypeOrNamespace(startType, name, true, IsLanguageCaseSensitive(start));
			if (element == null)
				return FindInBaseTypes(startType, name);

			return null;
		}
		/// <summary>
		/// Walks outward through the enclosing types. At each level it searches the type's own
		/// nested types and namespaces, then moves to the enclosing type and searches that type's
		/// bases, so the bases of the innermost type are not searched here. In Visual Basic, a type
		/// found for an AddressOf operand is ignored and the walk continues.
		/// </summary>
		private IElement FindInTheParentTypes(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;

			ITypeElement type = GetParentType(start);
			while (type != null) {
				IElement element = LiteModelUtils.FindTypeOrNamespace(type, name, false, IsLanguageCaseSensitive(type));
				if (element != null && !(element is ITypeElement && (start.Parent is IAddressOfExpression) && IsInVisualBasic(start)))
					return element;
				type = type.Parent as ITypeElement;
				element = FindInBaseTypes(type, name);
				if (element != null && !(element is ITypeElement && (start.Parent is IAddressOfExpression) && IsInVisualBasic(start)))
					return element;
			}
			return null;
		}
		/// <summary>
		/// A null type gives null, which happens once the walk above passes the outermost type.
		/// Otherwise the first base in ResolveAllBaseTypes order that holds the name wins.
		/// </summary>
		private IElement FindInBaseTypes(ITypeElement type, string name) {
			if (type == null)
				return null;

			ITypeElement[] baseTypes = ResolveAllBaseTypes(type);
			if (baseTypes == null)
				return null;
			foreach (ITypeElement baseType in baseTypes) {
				IElement element = LiteModelUtils.FindTypeOrNamespace(baseType, name, false, IsLanguageCaseSensitive(baseType));
				if (element != null)
					return element;
			}
			return null;
		}
		/// <summary>
		/// With a project, the search uses the project's lookup by the namespace's full name;
		/// without one, it searches only the namespace element's own children.
		/// </summary>
		private IElement FindInTheCurrentNamespace(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;
			INamespaceElement currentNamespace = GetParentNamespace(start);
			if (currentNamespace == null)
				return null;

			bool isCaseSensitive = IsLanguageCaseSensitive(start);
#pragma warning disable DX0007 // Internal Framework Error
			IProjectElement project = GetProject(start);
#pragma warning restore DX0007 // Internal Framework Error
			if (project == null) {
				IElement element = LiteModelUtils.FindTypeOrNamespace(currentNamespace, name, true, isCaseSensitive);
				if (element != null)
					return element;
				return null;
			}
			return FindElementInsideNamespace(project, currentNamespace.FullName, name, isCaseSensitive);
		}
		/// <summary>
		/// Keeps only locals, fields and methods that have the name; when nothing matches the name,
		/// the result is null rather than an empty collection.
		/// </summary>
		private IElementCollection FindNamespaceGlobals(IElementCollection children, string name) {
			if (children == null)
				return null;

			IElementCollection elements = FindElements(children, name);
			if (elements == null || elements.Count == 0)
				return null;

			IElementFilter[] filters = new IElementFilter[] { ElementFilters.Local, ElementFilters.Field, ElementFilters.Method };
			ElementFilterBase filter = new ComplexOrFilter(filters);
			return filter.Apply(elements);
		}
		private IElementCollection FindMembers(IElementCollection children, string name) {
			if (children == null)
				return null;

			IElementCollection elements = FindElements(children, name);
			if (elements == null || elements.Count == 0)
				return null;

			MemberFilter filter = new MemberFilter();
			return filter.Apply(elements);
		}
		/// <summary>
		/// The first child's language decides case sensitivity for the whole collection.
		/// </summary>
		private IElementCollection FindElements(IElementCollection children, string name) {
			if (children == null || children.Count == 0)
				return null;
			bool isCaseSensitive = IsLanguageCaseSensitive(children[0]);
			return LiteModelUtils.FindElements(children, name, isCaseSensitive);
		}
		private IElementCollection FindMembersInTheCurrentNamespace(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;
			INamespaceElement currentNamespace = GetParentNamespace(start);
			if (currentNamespace == null)
				return null;

			return FindMembers(currentNamespace.Children, name);
		}
		/// <summary>
		/// Walks from the nearest namespace outward and returns the first level with any matching
		/// member, so inner levels hide outer ones.
		/// </summary>
		private IElementCollection FindMembersInParentNamespaces(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;

			INamespaceElement currentNamespace = GetParentNamespace(start);
			while (currentNamespace != null) {
				IElementCollection elements = FindMembers(currentNamespace.Children, name);
				if (elements != null && elements.Count > 0)
					return elements;
				currentNamespace = GetParentNamespace(currentNamespace);
			}
			return null;
		}
		/// <summary>
		/// Searches from the start element's first file. Without a project, only that file node's
		/// children are searched. With a project, the order is: the disk file's cached lite
		/// elements, the aspx page base type, the XAML class's base type, then the included script
		/// files; the first non-empty result wins. A missing source model cache or file table entry
		/// returns null before the aspx, XAML and script steps run.
		/// </summary>
		private IElementCollection FindMembersInTheDefaultNamespace(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;
			if (start.Files == null || start.Files.Count== 0)
				return null;
			ISourceFile fileNode = start.Files[0];
			if (fileNode == null)
				return null;
			IElementCollection members = null;
			IProjectElement project = GetProject(start);
			if (project == null) {
				members = FindMembers(fileNode.Children, name);
				if (members != null && members.Count > 0)
					return members;
				return null;
			}
			fileNode = project.FindDiskFile(fileNode);
			if (fileNode == null)
				return null;
			ProjectSourceModelCache cache = project.SourceModel as ProjectSourceModelCache;
			if (cache == null || cache.FileTables == null)
				return null;
			FileReferencesCache data = cache.FileTables[fileNode] as FileReferencesCache;
			if (data == null)
				return null;
			members = FindMembers(data.LiteElements, name);
			if (members != null && members.Count > 0)
				return members;
			members = FindMembersInAspxPageBaseType(start, fileNode, name);
			if (members != null && members.Count > 0)
				return members;
			members = FindMembersInXamlBaseType(start, fileNode, name);
			if (members != null && members.Count > 0)
				return members;
			members = FindMembersInScriptFiles(project, cache, fileNode, name);
			if (members != null && members.Count > 0)
				return members;
			return null;
		}
		/// <summary>
		/// Path.GetExtension keeps the leading dot, and Trim removes dots at both ends, so "app.JS"
		/// gives "JS"; the callers compare the result ignoring case.
		/// </summary>
		private string GetFileExt(string path) {
			string ext = System.IO.Path.GetExtension(path);
			if (string.IsNullOrEmpty(ext))
				return string.Empty;
			return ext.Trim(CHAR_Dot);
		}
		private bool IsSciptFile(string path) {
			return string.Compare(GetFileExt(path), "js", true) == 0;
		}
		private bool IsAspxFile(string path) {
			return string.Compare(GetFileExt(path), "aspx", true) == 0;
		}
		/// <summary>
		/// Normally uses the file's own list of included scripts, but a .js file uses every other
		/// .js and .aspx file in the project instead.
		/// </summary>
		private IElementCollection FindMembersInScriptFiles(IProjectElement project, ProjectSourceModelCache cache, ISourceFile fileNode, string name) {
			SourceFile file = fileNode as SourceFile;
			System.Collections.Specialized.StringCollection includedScriptFiles = file.IncludedScriptFiles;
			if (IsSciptFile(fileNode.Name))
				includedScriptFiles = GetScriptFilesFromProject(project, fileNode.Name);
			return FindElementInScriptFiles(project, cache, includedScriptFiles, name);
		}
		/// <summary>
		/// Skips the active file by exact name and ignores nodes that are not SourceFile; a project
		/// that is not a ProjectElement yields an empty list rather than null.
		/// </summary>
		private System.Collections.Specialized.StringCollection GetScriptFilesFromProject(IProjectElement project, string activeFileName) {
			System.Collections.Specialized.StringCollection scriptFiles = new System.Collections.Specialized.StringCollection();
			ProjectElement root = project as ProjectElement;
			if(root == null)
				return scriptFiles;
			NodeList srcFiles = root.AllFiles;
			if (srcFiles == null)
				return scriptFiles;
			int count = srcFiles.Count;
			for (int i = 0; i < count; i++) {
				SourceFile sourceFile = srcFiles[i] as SourceFile;
				if (sourceFile == null)
					continue;
				string name = sourceFile.Name;
				if (name == activeFileName)
					continue;
				if (IsSciptFile(name) || IsAspxFile(name))
					scriptFiles.Add(name);
			}
			return scriptFiles;
		}
		/// <summary>
		/// Gathers matches from every listed file and skips files that are not on disk or not in
		/// the file tables. Once the list has entries, the result is non-null, though it may be
		/// empty.
		/// </summary>
		private IElementCollection FindElementInScriptFiles(IProjectElement project, ProjectSourceModelCache cache, System.Collections.Specialized.StringCollection scriptFiles, string name) {
			if (scriptFiles == null || scriptFiles.Count == 0)
				return null;
			IElementCollection elements = new IElementCollection();
			for (int i = 0; i < scriptFiles.Count; i++) {
				ISourceFile fileNode = project.FindDiskFile(scriptFiles[i]);
				if (fileNode == null)
					continue;
				FileReferencesCache data = cache.FileTables[fileNode] as FileReferencesCache;
				if (data == null)
					continue;
				IElementCollection members = FindMembers(data.LiteElements, name);
				if (members != null)
					elements.AddRange(members);
			}
			return elements;
		}
		/// <summary>
		/// Members of the page base type itself are tried first; its hierarchy is searched only
		/// when that gives nothing.
		/// </summary>
		private IElementCollection FindMembersInAspxPageBaseType(IElement start, ISourceFile fileNode, string name) {
			if (fileNode == null)
				return null;

			string pageBaseType = fileNode.AspPageBaseType;
			IElement pageBaseTypeElement = ResolveType(start, pageBaseType);
			if (pageBaseTypeElement == null)
				return null;

			IElementCollection result = FindMembers(pageBaseTypeElement, start as IExpression, null, name, true);
			if (result != null && result.Count > 0)
				return result;

			return FindMembersInHierarchy(pageBaseTypeElement, start as IExpression, null, name, true, true);
		}
		/// <summary>
		/// Resolves the type named by the XAML class attribute and searches that type's members.
		/// </summary>
		private IElementCollection FindMembersInXamlBaseType(IElement start, ISourceFile fileNode, string name) {
			if (fileNode == null)
				return null;

			string pageBaseType = GetXamlBaseTypeName(fileNode);
			if (string.IsNullOrEmpty(pageBaseType))
				return null;

			IElement pageBaseTypeElement = ResolveType(start, pageBaseType);
			if (pageBaseTypeElement == null)
				return null;

			return FindMembers(pageBaseTypeElement, start as IExpression, null, name, false, false);
		}
		/// <summary>
		/// Gets the qualified name of the class attribute, then returns the value of the first
		/// attribute in the file with exactly that name. A non-XAML file, a missing class attribute
		/// name or no matching attribute gives an empty string.
		/// </summary>
		private string GetXamlBaseTypeName(ISourceFile fileNode) {
			if (!SourceModelUtils.IsXamlFile(fileNode))
				return string.Empty;
			SourceFile file = fileNode.ToLanguageElement() as SourceFile;
			if (file == null)
				return string.Empty;
			string classAttributeName = SourceModelUtils.GetXamlClassQualifiedName(file);
			if (string.IsNullOrEmpty(classAttributeName))
				return string.Empty;
			ElementEnumerable childs = new ElementEnumerable(file, LanguageElementType.Attribute, true);
			foreach (HtmlAttribute attribute in childs) {
				if (attribute.Name == classAttributeName)
					return attribute.Value;
			}
			return string.Empty;
		}
		/// <summary>
		/// True only for a non-empty collection in which every element is a method.
		/// </summary>
		private bool IsMethodGroup(IElementCollection elements) {
			if (elements == null || elements.Count == 0)
				return false;
			foreach (IElement element in elements) {
				if (!ElementFilters.IsMethod(element))
					return false;
			}
			return true;
		}
		/// <summary>
		/// Joins the first partsCount parts of the root namespace, then the name, using the array
		/// overload of GetFullName. For parts {A, B, C}, a count of 2 and the name X, it joins A, B
		/// and X.
		/// </summary>
		private string GetFullName(int partsCount, string[] rootNamespaceParts, string name) {
			string rootNamespaceFullName = rootNamespaceParts[0];
			for (int i = 1; i < partsCount; i++)
				rootNamespaceFullName = GetFullName(new string[] { rootNamespaceFullName, rootNamespaceParts[i] });
			rootNamespaceFullName = GetFullName(new string[] { rootNamespaceFullName, name });
			return rootNamespaceFullName;
		}
		/// <summary>
		/// Tries the name under the whole root namespace first, then under each shorter prefix,
		/// longest first. For root A.B.C and name X, that is A.B.C with X, then A.B with X, then A
		/// with X, each through the cached full-name lookup. A null root namespace gives null.
		/// </summary>
		private IElement FindInRootParentNamespaces(IElement start, string name) {
			if (start == null || name == null || name == string.Empty)
				return null;

			IProjectElement project = GetProject(start);
			if (project == null)
				return null;

			string rootNamespace = project.RootNamespace;
			if (rootNamespace == null)
				return null;

			bool isCaseSensitive = IsLanguageCaseSensitive(start);
			string[] parts = rootNamespace.Split(CHAR_Dot);
			int partsCount = parts.Length;
			for (int i = partsCount; i >= 1; i--) {
				string rootNamespaceFullName = GetFullName(i, parts, name);
				IElement element = FindElementByFullName(project, rootNamespaceFullName, isCaseSensitive);
				if (element != null)
					return element;
			}
			return null;
		}
	}
}
