/*
 * Collects the interface members that a given member implements, directly or through base
 * interfaces, explicit implementation clauses and interface inheritance. A public
 * GetImplementedMembers call brackets the work in the resolver's BeginResolve/EndResolve and
 * starts from either the member's Implements list or its parent type. Work for other type/member
 * pairs is not done by direct recursion. GetFromTypes queues ImplementedSearchTask entries in
 * _Tasks, and the private GetImplementedMembers drains the queue from where its own call began;
 * each task may queue more. Results are kept as Hashtable keys so duplicates collapse, and all
 * caches persist across calls until Clear.
 */
using System.Collections;

namespace DevExpress.SolriNex.StructuralParser {
	/// <summary>
	/// Finds Interface members, which are implemented in active member.
	/// </summary>
	internal class ImplementedMemberSearcher {
		/// <summary>
		/// Records interface/start-type pairs already visited, so each base interface is searched
		/// at most once for a given start type; the Cache property creates it lazily.
		/// </summary>
		private ImplementedMemberSearcher.TypesCache _Cache;
		/// <summary>
		/// Maps an interface to the descendant types found for it, so GetDescendants runs once per
		/// interface until Clear.
		/// </summary>
		private Hashtable _DescendantsCache;
		/// <summary>
		/// Maps a type to its resolved base types; read and filled by GetAllBaseInterfaces.
		/// </summary>
		private Hashtable _BaseTypesCache;
		ISourceTreeResolver _Resolver;
		/// <summary>
		/// Optional search scope. When set, GetScope returns it instead of the element's solution,
		/// project or file. The scope overloads set it, and it remains in effect for later calls.
		/// </summary>
		LanguageElement _Scope;
		/// <summary>
		/// Queue of pending type/member searches. It grows while the private GetImplementedMembers
		/// drains it and is never trimmed before Clear.
		/// </summary>
		ArrayList _Tasks;
		/// <summary>
		/// When true, GetFromType and GetFromBaseInterfaces return early once a matching member
		/// comes from a referenced assembly, and base-interface matches are not followed into
		/// descendants.
		/// </summary>
		bool _CheckReferencedAssembly;
		public ImplementedMemberSearcher(ISourceTreeResolver resolver) {
			_Resolver = resolver;
			_DescendantsCache = new Hashtable();
			_BaseTypesCache = new Hashtable();
			_Tasks = new ArrayList();
		}
		public ImplementedMemberSearcher(ISourceTreeResolver resolver, bool checkReferencedAssembly) :
			this(resolver) {
				_CheckReferencedAssembly = checkReferencedAssembly;
		}
		private ImplementedMemberSearcher.TypesCache Cache {
			get {
				if(_Cache == null)
					_Cache = new ImplementedMemberSearcher.TypesCache();
				return _Cache;
			}
		}
		IElementCollection FindMatchingMembers(ISourceTreeResolver resolver, IMemberElementCollection members, IMemberElement active) {
			IElementCollection source = new IElementCollection();
			source.AddRange(members);
			return resolver.FindMatchingMembers(source, active, true, true);
		}
		/// <summary>
		/// Walks from startType up through its base types and stops at the first type whose members
		/// contain any match for active. A single match is returned. With several matches, an
		/// explicit interface member is preferred when active's full name ends with "." plus its
		/// name; for example, a member named "Bar" fits active "N.IFoo.Bar". Otherwise the first
		/// non-explicit match is returned, or null if there is none.
		/// </summary>
		IMemberElement FindMatchingMember(ISourceTreeResolver resolver, ITypeElement startType, IMemberElement active) {
			if(resolver == null || startType == null || active == null)
				return null;
			IElementCollection matchingMembers = null;
			while(startType != null) {
				IMemberElementCollection members = startType.Members;
				matchingMembers = FindMatchingMembers(resolver, members, active);
				if(matchingMembers != null && matchingMembers.Count > 0)
					break;
				startType = startType.GetBaseType();
			}
			if(matchingMembers == null)
				return null;
			if(matchingMembers.Count == 1)
				return matchingMembers[0] as IMemberElement;
			foreach(IMemberElement targetMember in matchingMembers)
				if(targetMember.IsExplicitInterfaceMember)
					if(active.FullName.EndsWith("." + targetMember.Name) || targetMember.Name == active.FullName)
						return targetMember;
			foreach(IMemberElement targetMember in matchingMembers)
				if(!targetMember.IsExplicitInterfaceMember)
					return targetMember;
			return null;
		}
		/// <summary>
		/// Keeps the existing value when a key is already present, so merging never throws on
		/// duplicates; null tables are ignored.
		/// </summary>
		void HashtableAddRange(Hashtable destination, Hashtable source) {
			if(destination == null || source == null)
				return;
			IDictionaryEnumerator enumerator = source.GetEnumerator();
			while(enumerator.MoveNext()) {
				if(!destination.Contains(enumerator.Key))
					destination.Add(enumerator.Key, enumerator.Value);
			}
		}
		/// <summary>
		/// Only the keys are taken; every table built here stores null as the value.
		/// </summary>
		IMemberElementCollection HashtableToMemberElementCollection(Hashtable table) {
			MemberElementCollection destination = new MemberElementCollection();
			if(table == null)
				return destination;
			destination.AddRange(table.Keys);
			return destination;
		}
		/// <summary>
		/// Falls back from _Scope to the element's solution, then its project, then its first file.
		/// A null result makes the descendant lookup give up.
		/// </summary>
		private IElement GetScope(IElement element) {
			if(_Scope != null)
				return _Scope;
			if(element == null)
				return null;
			IElement result = element.Solution;
			if(result != null)
				return result;
			result = element.Project;
			if(result != null)
				return result;
			if(element.Files == null || element.Files.Count == 0)
				return null;
			return element.Files[0];
		}
		/// <summary>
		/// Only interfaces that belong to a project are expanded, and their descendants are cached
		/// per interface. The descendants are not searched here but queued through GetFromTypes, so
		/// the returned table is empty. Their results appear when the task queue is drained.
		/// </summary>
		private Hashtable GetImplementedMembersFromDescendants(ISourceTreeResolver resolver, ITypeElement startType, IMemberElement active) {
			Hashtable table = new Hashtable();
			if(startType == null || resolver == null || active == null || startType.Project == null || !(startType is IInterfaceElement))
				return table;
			ITypeElement[] descendants = null;
			if(_DescendantsCache.Contains(startType))
				descendants = _DescendantsCache[startType] as ITypeElement[];
			else {
				IElement scope = GetScope(startType);
				if(scope == null)
					return table;
				descendants = startType.GetDescendants(scope);
				_DescendantsCache.Add(startType, descendants);
			}
			if(descendants == null || descendants.Length == 0)
				return table;
			return GetFromTypes(resolver, descendants, active);
		}
		/// <summary>
		/// A member whose parent is an interface is never new. Otherwise it is new if it is marked
		/// new or, when ParserServices.CheckBaseMemberVirtualModifier holds, if it is neither
		/// virtual, abstract nor override. GetFromBaseInterfaces neither records nor expands
		/// matches that this test calls new.
		/// </summary>
		private bool IsNewMember(IMemberElement target) {
			if(target == null)
				return false;
			bool isInterface = target.Parent is IInterfaceElement;
			if(isInterface)
				return false;
			if(target.IsNew)
				return true;
			bool res = ParserServices.CheckBaseMemberVirtualModifier(target);
			if(res) {
				return !target.IsVirtual && !target.IsAbstract && !target.IsOverride;
			}
			return false;
		}
		/// <summary>
		/// For each base interface not yet visited with startType, looks for a member matching
		/// forSearch. If there is none and forSearch belongs to an interface, that interface's
		/// descendants are queued. If there is one, it is recorded only when startType resolves it
		/// to no member or to current itself, and only when the match is not new.
		/// </summary>
		private Hashtable GetFromBaseInterfaces(ISourceTreeResolver resolver, ITypeElement startType, IMemberElement current, IMemberElement forSearch) {
			Hashtable result = new Hashtable();
			if(resolver == null || startType == null || result == null || current == null || forSearch == null)
				return result;
			ITypeElement[] interfaces = GetBaseInterfaces(resolver, startType);
			if(interfaces == null)
				return result;
			foreach(ITypeElement target in interfaces) {
				// The pair is marked before searching, so later calls for the same start type skip
				// this interface.
				if(!Cache.IsContain(target, startType)) {
					Cache.Add(target, startType);
					IMemberElement interfaceMember = FindMatchingMember(resolver, target, forSearch);
					if(interfaceMember == null) {
						if(!_CheckReferencedAssembly) {
							if(forSearch.Parent != null && forSearch.Parent is IInterfaceElement)
								HashtableAddRange(result, GetImplementedMembersFromDescendants(resolver, target, forSearch));
						}
					}
					else {
						IMemberElement targetJustOne = FindMatchingMember(resolver, startType, interfaceMember);
						if(targetJustOne == null || targetJustOne == current) {
							if(!IsNewMember(interfaceMember)) {
								if(!result.Contains(interfaceMember))
									result.Add(interfaceMember, null);
								if(_CheckReferencedAssembly && interfaceMember.InReferencedAssembly)
									return result;
							}
							if(!IsNewMember(interfaceMember) && !_CheckReferencedAssembly) 
								HashtableAddRange(result, GetImplementedMembersFromDescendants(resolver, target, interfaceMember));								
						}
					}
				}
			}
			return result;
		}
		/// <summary>
		/// Does not search the types. It appends a task for each type/member pair not already in
		/// _Tasks and returns an empty table. The duplicate check scans the whole queue, including
		/// finished tasks, so each pair is processed at most once between Clear calls.
		/// </summary>
		private Hashtable GetFromTypes(ISourceTreeResolver resolver, ITypeElement[] types, IMemberElement active) {
			Hashtable res = new Hashtable();
			if(resolver == null || types == null || active == null)
				return res;
			foreach(ITypeElement type in types) {
				// If this type and member pair is already queued, it is not queued again, which
				// stops endless recursion.
				bool queued = false;
				foreach(ImplementedMemberSearcher.ImplementedSearchTask task in _Tasks)
					if(task.Member == active && task.Type == type)
						queued = true;
				if(!queued)
					_Tasks.Add(new ImplementedMemberSearcher.ImplementedSearchTask(type, active));
			}
			return res;
		}
		/// <summary>
		/// Records the member of startType, or of its base types, that matches active. For an
		/// interface, its descendants are then queued with the found member, or with active when
		/// nothing was found. Explicit interface members are followed through their Implements
		/// clauses; all other cases search the base interfaces of startType.
		/// </summary>
		private Hashtable GetFromType(ISourceTreeResolver resolver, ITypeElement startType, IMemberElement active) {
			Hashtable result = new Hashtable();
			if(resolver == null || startType == null || active == null)
				return result;
			IMemberElement targetMember = FindMatchingMember(resolver, startType, active);
			IMemberElement target = active;
			bool interfaceImpl = false;
			if(targetMember != null) {
				if(!result.Contains(targetMember)) {
					result.Add(targetMember, null);
					interfaceImpl = true;
				}
				if(_CheckReferencedAssembly && targetMember.InReferencedAssembly)
					return result;
			}
			if(startType is IInterfaceElement) {
				if(targetMember != null)
					target = targetMember;
				if(targetMember != null && interfaceImpl != false || targetMember == null)
					HashtableAddRange(result, GetImplementedMembersFromDescendants(resolver, startType, target));
			}
			if(targetMember != null && targetMember.IsExplicitInterfaceMember)
				HashtableAddRange(result, GetExplicitlyImplementedMembers(resolver, targetMember));
			else
				HashtableAddRange(result, GetFromBaseInterfaces(resolver, startType, targetMember, target));
			return result;
		}
		/// <summary>
		/// Returns an empty array for null arguments but null when no base interface is found;
		/// GetFromBaseInterfaces treats null as nothing to search.
		/// </summary>
		private ITypeElement[] GetBaseInterfaces(ISourceTreeResolver resolver, ITypeElement startType) {
			if(resolver == null || startType == null)
				return new ITypeElement[0];
			Hashtable interfaces = GetAllBaseInterfaces(resolver, startType);
			if(interfaces.Count == 0)
				return null;
			ArrayList list = new ArrayList();
			list.AddRange(interfaces.Keys);
			return (ITypeElement[])list.ToArray(typeof(ITypeElement));
		}
		private Hashtable GetAllBaseInterfaces(ISourceTreeResolver resolver, ITypeElement startType) {
			Hashtable result = new Hashtable();
			return GetAllBaseInterfaces(resolver, startType, result);
		}
		/// <summary>
		/// Recursively collects interface base types into the shared result table, using the
		/// base-type cache. An interface already paired with the current type in Cache, or already
		/// collected, is skipped, so each interface is added once and not revisited.
		/// </summary>
		private Hashtable GetAllBaseInterfaces(ISourceTreeResolver resolver, ITypeElement startType, Hashtable result) {
			ITypeElement[] baseTypes = null;
			if(_BaseTypesCache.Contains(startType))
				baseTypes = _BaseTypesCache[startType] as ITypeElement[];
			else {
				baseTypes = resolver.ResolveBaseTypes(startType);
				_BaseTypesCache.Add(startType, baseTypes);
			}
			foreach(ITypeElement target in baseTypes) {
				if((target is IInterfaceElement) && !Cache.IsContain(target, startType) && !result.ContainsKey(target)) {
					result.Add(target, null);
					HashtableAddRange(result, GetAllBaseInterfaces(resolver, target, result));
				}
			}
			return result;
		}
		/// <summary>
		/// Returns the first member with exactly the given name whose parameters match, or null for
		/// an empty name or missing members.
		/// </summary>
		private IMemberElement FindMatchingMember(ISourceTreeResolver resolver, IMemberElementCollection members, string name, IParameterElementCollection parameters) {
			if(members == null || name == null || name.Length == 0)
				return null;
			int count = members.Count;
			for(int i = 0; i < count; i++) {
				if(IsMatchingMember(resolver, members[i], name, parameters))
					return members[i];
			}
			return null;
		}
		private bool IsMatchingMember(ISourceTreeResolver resolver, IMemberElement member, string name, IParameterElementCollection parameters) {
			if(member == null || name == null || name.Length == 0)
				return false;
			if(member.Name != name)
				return false;
			IWithParameters withParameters = member as IWithParameters;
			IParameterElementCollection memberParameters = withParameters == null ? null : withParameters.Parameters;
			// Two members without parameter lists, such as properties, match by name alone; all
			// other cases are decided by SignatureHelper.ParametersMatch.
			if(memberParameters == null && parameters == null)
				return true;
			return SignatureHelper.ParametersMatch(resolver, memberParameters, parameters);
		}
		/// <summary>
		/// Resolves each Implements entry of active; for a reference IFoo.Bar, the source IFoo must
		/// resolve to an interface, and Bar with active's parameters must be among its members.
		/// Each member found is recorded. Unless it is marked new, GetFromType runs on that
		/// interface to pick up members it implements in turn.
		/// </summary>
		private Hashtable GetExplicitlyImplementedMembers(ISourceTreeResolver resolver, IMemberElement active) {
			Hashtable table = new Hashtable();
			if(resolver == null || active == null)
				return table;
			IExpressionCollection implements = active.Implements;
			int count = implements.Count;
			for(int i = 0; i < count; i++) {
				IReferenceExpression reference = implements[i] as IReferenceExpression;
				if(reference == null)
					continue;
				IExpression source = reference.Source;
				if(source == null)
					continue;
				IInterfaceElement interfaceElement = resolver.ResolveExpression(source) as IInterfaceElement;
				if(interfaceElement == null)
					continue;
				IWithParameters activeWithParameters = active as IWithParameters;
				IParameterElementCollection parameters = (activeWithParameters == null) ? null : activeWithParameters.Parameters;
				IMemberElement link = FindMatchingMember(resolver, interfaceElement.Members, reference.Name, parameters);
				if(link == null)
					continue;
				if(!table.Contains(link))
					table.Add(link, null);

				if(!link.IsNew) {
					HashtableAddRange(table, GetFromType(resolver, interfaceElement, link));
				}
			}
			return table;
		}
		/// <summary>
		/// Starts from the explicit Implements entries when the member has any, otherwise from its
		/// parent type, then merges the results of the tasks queued along the way.
		/// </summary>
		private IMemberElementCollection GetImplementedMembers(ISourceTreeResolver resolver, ITypeElement startType, IMemberElement active) {
			if(resolver == null || startType == null || active == null)
				return null;
			Hashtable table = new Hashtable();
			// Only tasks added by this call are drained. The loop re-reads _Tasks.Count on each
			// pass because GetFromType may append more tasks while it runs.
			int taskIndex = _Tasks.Count;
			IExpressionCollection implements = active.Implements;
			if(implements != null && implements.Count > 0)
				table = GetExplicitlyImplementedMembers(resolver, active);
			else
				table = GetFromType(resolver, startType, active);
			while(taskIndex < _Tasks.Count) {
				ImplementedMemberSearcher.ImplementedSearchTask task = _Tasks[taskIndex] as ImplementedMemberSearcher.ImplementedSearchTask;
				HashtableAddRange(table, GetFromType(resolver, task.Type, task.Member));
				taskIndex ++;
			}
			return HashtableToMemberElementCollection(table);
		}
		public IMemberElementCollection GetImplementedMembers(ISourceTreeResolver resolver, IMemberElement active) {
			if(resolver == null || active == null)
				return null;
			ITypeElement parent = active.ParentType;
			return GetImplementedMembers(resolver, parent, active);
		}
		public IMemberElementCollection GetImplementedMembers(ISourceTreeResolver resolver, IMemberElement active, LanguageElement scope) {
			if(resolver == null || active == null)
				return null;
			// The scope remains set after this call and applies to later searches until it is
			// replaced or cleared.
			_Scope = scope;
			return GetImplementedMembers(resolver, active);
		}
		/// <summary>
		/// Falls back to ParserServices.SourceTreeResolver when no resolver was given. The
		/// try/finally ensures EndResolve runs even if the search throws.
		/// </summary>
		public IMemberElementCollection GetImplementedMembers(IMemberElement target) {
			if(_Resolver == null)
				_Resolver = ParserServices.SourceTreeResolver;
			_Resolver.BeginResolve();
			try {
				return GetImplementedMembers(_Resolver, target);
			} finally {
				_Resolver.EndResolve();
			}
		}
		public IMemberElementCollection GetImplementedMembers(IMemberElement target, LanguageElement scope) {
			if(target == null)
				return new MemberElementCollection();
			_Scope = scope;
			return GetImplementedMembers(target);
		}
		/// <summary>
		/// Empties and drops every cache, the task queue, the scope and the resolver.
		/// </summary>
		public void Clear() {
			if(_Cache != null) {
				_Cache.Clear();
				_Cache = null;
			}
			if(_BaseTypesCache != null) {
				_BaseTypesCache.Clear();
				_BaseTypesCache = null;
			}
			if(_DescendantsCache != null) {
				_DescendantsCache.Clear();
				_DescendantsCache = null;
			}
			if(_Tasks != null) {
				_Tasks.Clear();
				_Tasks = null;
			}
			_Scope = null;
			_Resolver = null;
		}
		/// <summary>
		/// Keys join the full names of the interface and the start type, so pairs are compared by
		/// name rather than by object identity; "N.IA" with "N.C" gives the key "N.IAN.C".
		/// </summary>
		private class TypesCache {
			Hashtable _Members;
			public TypesCache() {
				_Members = new Hashtable();
			}
			public void Add(ITypeElement element, ITypeElement startType) {
				if(IsContain(element, startType))
					return;
				_Members.Add(element.FullName + startType.FullName, null);
			}
			public bool IsContain(ITypeElement element, ITypeElement startType) {
				return _Members.Contains(element.FullName + startType.FullName);
			}
			public void Clear() {
				_Members.Clear();
			}
		}
		/// <summary>
		/// A pending request to search Type for members matching Member; the private
		/// GetImplementedMembers runs each one through GetFromType.
		/// </summary>
		private class ImplementedSearchTask {
			public ITypeElement Type;
			public IMemberElement Member;
			public ImplementedSearchTask(ITypeElement type, IMemberElement member) {
				Type = type;
				Member = member;
			}
		}
	}
}
