/*
 * Finds every member that is tied to a given member through a type hierarchy: base classes,
 * implemented interfaces, descendants and sibling explicit implementations. Each found member is
 * tagged with SearchTarget flags that say what the link matters for. FindAllMembers queues a
 * SearchTask for the member's parent type, then runs the queue; _TaskMap keys tasks by type and
 * member, so each pair is queued once and a repeat registration only ORs in the extra target.
 * FindDependentTypesWithRelatedMembers merges three sources into one TypesHash: matches found
 * upward, matches found downward, and related explicit members of the same type. Generic
 * instantiations are reduced to their templates and elements are swapped for their snapshot
 * copies, so that lookups hit the same keys. All per-search state lives in the fields and is
 * cleared in the finally block of FindAllMembers, together with the BeginResolve/EndResolve
 * pairing.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Windows.Forms;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// All searches on one instance share the fields below, and nothing resets them until
    /// FindAllMembers returns, so one instance can run only one search at a time.
    /// </summary>
    public class CascadeMemberSearcher {
        /// <summary>
        /// Up walks from the member's type toward its base classes and interfaces; Down walks
        /// toward the types that descend from it.
        /// </summary>
        enum CheckDirection { Up, Down };

        /// <summary>
        /// The single resolver for the whole search; the descendant searcher and every Resolver
        /// call go through it, and FindAllMembers brackets its use with BeginResolve/EndResolve.
        /// </summary>
        private SourceTreeResolver _Resolver;
        private CacheDescendantsSearcher _DescendantSearcher;
        /// <summary>
        /// Tasks keyed first by the snapshot form of a type (see RegisterTaskList), then by member;
        /// this is what keeps a type/member pair from being queued twice.
        /// </summary>
        private Dictionary<ITypeElement, Dictionary<IMemberElement, SearchTask>> _TaskMap;
        /// <summary>
        /// Tasks in registration order; ProcessTasks walks it by index, so tasks added while others
        /// run are still executed.
        /// </summary>
        private List<SearchTask> _TaskList;
        /// <summary>
        /// The search result, mapping each found member to the OR of every target it was registered
        /// with.
        /// </summary>
        private Dictionary<IMemberElement, SearchTarget> _Members;
        /// <summary>
        /// Descendant lookups per type, memoized for one search; a null result is cached as well
        /// and returned as null later.
        /// </summary>
        private Dictionary<ITypeElement, ITypeElement[]> _DescendantsCache;
        /// <summary>
        /// The target of the task now executing; the GetBase/GetDerived/GetActive helpers read it,
        /// so they only see the right value while ProcessTasks is running.
        /// </summary>
        private SearchTarget _Target;

        /// <summary>
        /// Starts in Navigation mode with a resolver using default options; the descendant searcher
        /// is built on that same resolver.
        /// </summary>
        public CascadeMemberSearcher() {
            _Target = SearchTarget.Navigation;
            _Resolver = new SourceTreeResolver(new SourceTreeResolverOptions());
            _DescendantSearcher = new CacheDescendantsSearcher(_Resolver);
            _TaskMap = new Dictionary<ITypeElement, Dictionary<IMemberElement, SearchTask>>();
            _TaskList = new List<SearchTask>();
            _Members = new Dictionary<IMemberElement, SearchTarget>();
            _DescendantsCache = new Dictionary<ITypeElement, ITypeElement[]>();
        }

        /// <summary>
        /// The loop rereads _TaskList.Count on every pass, so a task that registers new tasks
        /// during Execute extends the queue and those tasks run in the same call.
        /// </summary>
        private void ProcessTasks() {
            for(int i = 0; i < _TaskList.Count; i++) {
                SearchTask task = _TaskList[i];
                // Set before Execute so that code run by this task reads the task's own target
                // through _Target.
                _Target = task.TaskTarget;
                task.Execute();
            }
        }
        /// <summary>
        /// Maps a generic instantiation to its template; a non-generic type comes back unchanged,
        /// and a template that is not an ITypeElement yields null.
        /// </summary>
        private static ITypeElement TakeGenericTemplate(ITypeElement type) {
            if (type != null && type.GenericTemplate != null)
                return type.GenericTemplate as ITypeElement;
            return type;
        }
        /// <summary>
        /// Maps a member of a generic instantiation to the member at the same position in the
        /// template, relying on both Members lists having the same order. For example, the member
        /// at index 2 of an instantiation becomes index 2 of the template. Any out-of-range index,
        /// or a parent with no template, returns the member unchanged.
        /// </summary>
        private static IMemberElement TakeGenericTemplate(IMemberElement member) {
            if (member == null)
                return member;
            ITypeElement parentType = member.Parent as ITypeElement;
            if (parentType == null || parentType.GenericTemplate == null)
                return member;
            ITypeElement parentGenericTemplate = parentType.GenericTemplate as ITypeElement;
            if (parentGenericTemplate == null)
                return member;
            int index = parentType.Members.IndexOf(member);
            if (index < 0 || index > parentGenericTemplate.Members.Count - 1)
                return member;
            return parentGenericTemplate.Members[index];
        }
        /// <summary>
        /// Shortcut with no target type and no implemented-member name.
        /// </summary>
        private IMemberElement FindMatchingMember(ITypeElement type, IMemberElement member, bool checkExplicitMembers) {
            return FindMatchingMember(type, null, member, null, checkExplicitMembers);
        }
        /// <summary>
        /// Copies the type's own members into a new collection for the resolver's matcher, then
        /// picks one candidate with SelectMatchingMember; null type gives null.
        /// </summary>
        private IMemberElement FindMatchingMember(ITypeElement type, ITypeElement targetType, IMemberElement member, string implementedMemberName, bool checkExplicitMembers) {
            if (type == null)
                return null;
            IElementCollection types = new IElementCollection();
            types.AddRange(type.Members);
            IElementCollection matchingMembers = Resolver.FindMatchingMembers(types, member, implementedMemberName, true, checkExplicitMembers);
            return SelectMatchingMember(matchingMembers, targetType, member, checkExplicitMembers);
        }
        /// <summary>
        /// Picks one candidate. The default is the first candidate that is not an explicit
        /// interface member. When checkExplicitMembers is true, an explicit member that implements
        /// the target interface directly replaces that default and ends the scan. The target
        /// interface is targetType when it is an interface, otherwise the member's parent when that
        /// is an interface.
        /// </summary>
        private IMemberElement SelectMatchingMember(IElementCollection matchingMembers, ITypeElement targetType, IMemberElement member, bool checkExplicitMembers) {
            IInterfaceElement targetInterface = targetType as IInterfaceElement;
            if (targetInterface == null)
                targetInterface = member.Parent as IInterfaceElement;
            IMemberElement matchingMember = null;
            if (matchingMembers != null && matchingMembers.Count > 0) {
                for (int i = 0; i < matchingMembers.Count; i++) {
                    IMemberElement m = matchingMembers[i] as IMemberElement;
                    if (m != null) {
                        if (matchingMember == null && !m.IsExplicitInterfaceMember)
                            matchingMember = m;
                        // With checkExplicitMembers false only the first non-null candidate is
                        // looked at, so if that candidate is explicit the result is null even when
                        // a later candidate is implicit.
                        if (!checkExplicitMembers)
                            break;
                        if (m.IsExplicitInterfaceMember && targetInterface != null && ImplementsInterfaceExplicitly(targetInterface, m)) {
                            matchingMember = m;
                            break;
                        }
                    }
                }
            }
            return matchingMember;
        }
        /// <summary>
        /// Breadth-first walk over the type and all of its resolved base types, gathering matches
        /// nearest-first. baseTypes works as a visited set, so a type reached by two paths (such as
        /// a shared base interface) is examined once. The walk continues past a type that matched
        /// unless stopAfterFirst is set.
        /// </summary>
        private IMemberElement[] FindAllMatchingMembersInHierarchy(ITypeElement type, IMemberElement member, bool checkExplicitMembers, bool stopAfterFirst) {
            List<IMemberElement> result = new List<IMemberElement>();

            List<ITypeElement> types = new List<ITypeElement>();
            Dictionary<ITypeElement, ITypeElement> baseTypes = new Dictionary<ITypeElement, ITypeElement>();
            types.Add(type);
            baseTypes.Add(type, type);
            for (int i = 0; i < types.Count; i++) {
                ITypeElement processedType = types[i];
                IMemberElement matchingMember = FindMatchingMember(processedType, member, checkExplicitMembers);
                if (matchingMember != null) {
                    result.Add(matchingMember);
                    if (stopAfterFirst)
                        break;
                }
                ITypeElement[] resolvedBaseTypes = Resolver.ResolveBaseTypes(processedType);
                if (resolvedBaseTypes != null) {
                    foreach (ITypeElement resolvedBaseType in resolvedBaseTypes) {
                        if (!baseTypes.ContainsKey(resolvedBaseType)) {
                            types.Add(resolvedBaseType);
                            baseTypes.Add(resolvedBaseType, resolvedBaseType);
                        }
                    }
                }
            }
            return result.ToArray();
        }
        /// <summary>
        /// Returns the nearest match in the hierarchy, or null when there is none.
        /// </summary>
        private IMemberElement FindFirstMatchingMemberInHierarchy(ITypeElement type, IMemberElement member, bool checkExplicitMembers) {
            IMemberElement[] list = FindAllMatchingMembersInHierarchy(type, member, checkExplicitMembers, true);
            if (list == null || list.Length == 0)
                return null;
            return list[0];
        }
        /// <summary>
        /// An Implements entry is either a type reference itself or a qualified reference whose
        /// Source names the interface; in both cases the interface expression is resolved to a
        /// type.
        /// </summary>
        private ITypeElement GetTypeFromImplemet(IExpression expr) {
            IExpression interfaceExpression = null;
            if (expr is ITypeReferenceExpression)
                interfaceExpression = expr;
            else {
                IReferenceExpression re = expr as IReferenceExpression;
                if (re != null)
                    interfaceExpression = re.Source;
            }

            if (interfaceExpression == null)
                return null; 
            return Resolver.ResolveExpression(interfaceExpression) as ITypeElement;
        }
        /// <summary>
        /// Only qualified references count; the whole reference is resolved to the interface member
        /// it names.
        /// </summary>
        private IMemberElement GetMemberFromImplemet(IExpression expr) {
            IReferenceExpression re = expr as IReferenceExpression;
            if (re == null)
                return null;
            IExpression interfaceExpression = re.Source;
            if (interfaceExpression == null)
                return null;
            return Resolver.GetDeclaration(re) as IMemberElement;
        }
        /// <summary>
        /// Null list gives an empty array; entries that do not resolve to a type are dropped.
        /// </summary>
        private ITypeElement[] GetTypesFromImplements(IEnumerable<IExpression> list) {
            if (list == null)
                return new ITypeElement[0];
            List<ITypeElement> result = new List<ITypeElement>();
            foreach (IExpression expr in list) {
                ITypeElement type = GetTypeFromImplemet(expr);
                if (type != null)
                    result.Add(type);
            }
            return result.ToArray();
        }
        /// <summary>
        /// Null list gives an empty array; entries that do not resolve to a member are dropped.
        /// </summary>
        private IMemberElement[] GetMembersFromImplements(IEnumerable<IExpression> list) {
            if (list == null)
                return new IMemberElement[0];
            List<IMemberElement> result = new List<IMemberElement>();
            foreach (IExpression expr in list) {
                IMemberElement member = GetMemberFromImplemet(expr);
                if (member != null)
                    result.Add(member);
            }
            return result.ToArray();
        }
        private ITypeElement[] GetTypesFromImplements(IMemberElement member) {
            if (member == null)
                return new ITypeElement[0];
            IEnumerable<IExpression> list = GetImplemets(member);
            return GetTypesFromImplements(list);
        }
        private IMemberElement[] GetMembersFromImplements(IMemberElement member) {
            if (member == null)
                return new ITypeElement[0];
            IEnumerable<IExpression> list = GetImplemets(member);
            return GetMembersFromImplements(list);
        }
        /// <summary>
        /// Defaults to accepting a descendant of typeToFind as well as an exact match.
        /// </summary>
        private IExpression FindImplementerInList(IEnumerable<IExpression> list, ITypeElement typeToFind, out ITypeElement activatedType) {
            return FindImplementerInList(list, typeToFind, true, out activatedType);
        }
        /// <summary>
        /// Returns the first expression whose resolved type equals typeToFind, or, when
        /// canBeDescendant is set, descends from it. That resolved type is handed out through
        /// activatedType. Null list or null typeToFind gives null with activatedType null.
        /// </summary>
        private IExpression FindImplementerInList(IEnumerable<IExpression> list, ITypeElement typeToFind, bool canBeDescendant, out ITypeElement activatedType) {
            activatedType = null;
            if (list == null || typeToFind == null)
                return null;
            foreach (IExpression expression in list) {
                ITypeElement type = GetTypeFromImplemet(expression);
                if (type != null) {
                    if (LiteModelUtils.DeclarationsMatch(Resolver, typeToFind, type) || (canBeDescendant && type.DescendsFrom(Resolver, typeToFind))) {
                        activatedType = type;
                        return expression;
                    }
                }
            }
            return null;
        }
        /// <summary>
        /// Iterator, so it yields nothing for a null member or a null Implements list instead of
        /// failing.
        /// </summary>
        private IEnumerable<IExpression> GetImplemets(IMemberElement member) {
            if (member != null && member.Implements != null) {
                foreach (IExpression expr in member.Implements)
                    yield return expr;
            }
        }
        /// <summary>
        /// Only an exact match with the interface counts; canBeDescendant is false, so implementing
        /// a derived interface does not count as implementing this one explicitly.
        /// </summary>
        private bool ImplementsInterfaceExplicitly(IInterfaceElement interfaceElement, IMemberElement member) {
            ITypeElement activatedType;
            IExpression expr = FindImplementerInList(GetImplemets(member), interfaceElement, false, out activatedType);
            return expr != null;
        }
        /// <summary>
        /// True only when the member is declared directly in the type, judged by its parent
        /// matching the type.
        /// </summary>
        private bool TypeContainsMember(ITypeElement type, IMemberElement member) {
            if (type == null || member == null)
                return false;
            ITypeElement memberTypeParent = member.Parent as ITypeElement;
            return (memberTypeParent != null && LiteModelUtils.DeclarationsMatch(Resolver, memberTypeParent, type));
        }
        /// <summary>
        /// Links class to class only. The member qualifies when it is inherited into the type
        /// rather than declared there, or when it overrides. A non-override member declared in the
        /// type (a root virtual or a hiding member) is not matched in base classes.
        /// </summary>
        private bool CanRegisterAsMemberInBaseClass(ITypeElement type, ITypeElement baseType, IMemberElement member) {
            if (member == null)
                return false;
            bool correctTypes = !(baseType is IInterfaceElement) && !(type is IInterfaceElement);
            if (!correctTypes)
                return false;
            bool typeContainsMember = TypeContainsMember(type, member);
            return !typeContainsMember || member.IsOverride;
        }
        /// <summary>
        /// Any interface base qualifies; the type and member are not examined.
        /// </summary>
        private bool CanRegisterAsMemberInBaseInterface(ITypeElement type, ITypeElement baseType, IMemberElement member) {
            IInterfaceElement interfaceElement = baseType as IInterfaceElement;
            if (interfaceElement == null)
                return false;

            return true;
        }
        /// <summary>
        /// Any descendant that is not an interface is treated as a derived class.
        /// </summary>
        private bool CanRegisterAsMemberInDerivedClass(ITypeElement type, ITypeElement derivedType, IMemberElement member) {
            if (derivedType is IInterfaceElement)
                return false;
            return true;
        }
        /// <summary>
        /// Complements the check above, so each descendant falls into exactly one of the two
        /// branches.
        /// </summary>
        private bool CanRegisterAsMemberInDerivedInterface(ITypeElement type, ITypeElement derivedType, IMemberElement member) {
            if (!(derivedType is IInterfaceElement))
                return false;
            return true;
        }
        /// <summary>
        /// Primary ancestor first, then the secondary ones; a null primary ancestor is harmless to
        /// FindImplementerInList because GetTypeFromImplemet returns null for it.
        /// </summary>
        private IEnumerable<IExpression> GetAncestors(ITypeElement type) {
            if (type != null) {
                yield return type.PrimaryAncestor;
                foreach (IExpression expr in type.SecondaryAncestors)
                    yield return expr;
            }
        }
        /// <summary>
        /// For a downward match from a generic declaring type, swaps the member for its counterpart
        /// in the instantiation that the derived type inherits. Example: the member at index 1 of a
        /// generic base, with the derived type inheriting that base instantiated with int, becomes
        /// index 1 of the int instantiation. Matching in the derived type then compares against the
        /// substituted signature.
        /// </summary>
        private IMemberElement ActivateMemberIfNeeded(ITypeElement type, IMemberElement member) {
            if (type == null || member == null)
                return member;
            ITypeElement declaredInType = GetParentType(member);
            if (declaredInType == null || !declaredInType.IsGeneric)
                return member;
            if (type == null)
                return member;
            ITypeElement activatedType;
            // Exact match only: the generic declaring type must appear directly among the derived
            // type's ancestors.
            IExpression from = FindImplementerInList(GetAncestors(type), declaredInType, false, out activatedType);
            if (from == null)
                return member;
            int index = declaredInType.Members.IndexOf(member);
            if (index < 0 || index > activatedType.Members.Count - 1)
                return member;
            return activatedType.Members[index];
        }
        /// <summary>
        /// For an upward match into a generic base, replaces the base with the instantiation that
        /// the member's declaring type names among its ancestors. A descendant of the base is
        /// accepted too. The type is left unchanged when it is not generic or when no ancestor
        /// matches.
        /// </summary>
        private ITypeElement ActivateTypeIfNeeded(ITypeElement type, IMemberElement member) {
            if (type == null || member == null)
                return type;
            if (!type.IsGeneric)
                return type;
            ITypeElement declareInType = GetParentType(member);
            if (declareInType == null)
                return type;
            ITypeElement activatedType;
            IExpression from = FindImplementerInList(GetAncestors(declareInType), type, out activatedType);
            if (from == null)
                return type;
            return activatedType;
        }
        /// <summary>
        /// Tells whether member hides baseMember instead of overriding or implementing it. It is
        /// false unless member is declared in memberType. An interface member always counts as new,
        /// and a class member against an interface member never does. For class against class, a
        /// member with none of abstract, virtual or override hides: for instance, a plain M in a
        /// derived class over a virtual M in its base gives true.
        /// </summary>
        private bool IsNew(ITypeElement baseMemberType, IMemberElement baseMember, ITypeElement memberType, IMemberElement member) {
            if (member == null || baseMember == null)
                return false;
            if (!TypeContainsMember(memberType, member))
                return false;
            if (baseMemberType == null || memberType == null)
                return false;
            if (memberType is IInterfaceElement)
                return true;
            if (baseMemberType is IInterfaceElement)
                return false;
            return !member.IsAbstract && !member.IsVirtual && !member.IsOverride;
        }
        /// <summary>
        /// Adjusts the raw match by direction, then drops it if a task already covers it. When such
        /// a task exists, the target is added to that task and null is returned, so the pair is not
        /// registered a second time.
        /// </summary>
        private IMemberElement CorrectMatchingMember(CheckDirection checkDirection, ITypeElement memberType, IMemberElement member, ITypeElement matchingMemberType, IMemberElement matchingMember, SearchTarget target) {
            if (memberType == null || member == null || matchingMemberType == null)
                return member;
            switch (checkDirection) {
                case CheckDirection.Down:
                    // Nothing matched in the descendant: the member itself is used, for interfaces
                    // or when it is not private, since it is inherited unchanged.
                    if (matchingMember == null) {
                        if (matchingMemberType is IInterfaceElement || member.Visibility != MemberVisibility.Private)
                            matchingMember = member;
                    } else if (IsNew(memberType, member, matchingMemberType, matchingMember))
                        matchingMember = member;
                    break;
                case CheckDirection.Up:
                    // The base type does not declare a match itself: search its whole hierarchy,
                    // and treat the type that declares the match as the matching type.
                    if (matchingMember == null) {
                        matchingMember = FindFirstMatchingMemberInHierarchy(matchingMemberType, member, false);
                        if (matchingMember != null)
                            matchingMemberType = GetParentType(matchingMember);
                    }
                    if (matchingMember != null) {
                        // The member hides the base match, so the link is dropped, except when
                        // both sides are interfaces.
                        if (IsNew(matchingMemberType, matchingMember, memberType, member)) {
                            if (!(matchingMemberType is IInterfaceElement) || !(memberType is IInterfaceElement))
                                matchingMember = null;
                        } else
                            if (!member.IsExplicitInterfaceMember && !(memberType is IInterfaceElement) && matchingMemberType is IInterfaceElement) {
                                IMemberElement matchingToMatchingMember = FindMatchingMember(memberType, matchingMember, true);
                                if (matchingToMatchingMember != null && matchingToMatchingMember.IsExplicitInterfaceMember)
                                    matchingMember = null;
                            }
                    }
                    break;
            }
            if (matchingMember != null) {
                // Task lookups are keyed by templates, so both type and member are reduced before
                // checking for an existing task.
                ITypeElement matchingGenericType = TakeGenericTemplate(matchingMemberType);
                IMemberElement matchingGenericMember = TakeGenericTemplate(matchingMember);
                SearchTask matchingGenericTask = GetTask(matchingGenericType, matchingGenericMember);
                if (matchingGenericTask != null) {
                    matchingGenericTask.AddSearchTarget(target);
                    return null;
                }
            }
            return matchingMember;
        }
        /// <summary>
        /// Asks the language service of the element's language; null element gives false.
        /// </summary>
        private bool SupportsImplicitImplementationRename(IElement element) {
            if (element == null)
                return false;
            string languageName = ParserServices.LanguageService.GetLanguageID(element);
            return ParserServices.LanguageService.SupportsImplicitImplementationRename(languageName);
        }
        /// <summary>
        /// SearchTarget is combined as bit flags, so this holds whenever the Renaming bit is set,
        /// alone or with others.
        /// </summary>
        private bool IsRenaming(SearchTarget target) {
            return (target & SearchTarget.Renaming) != 0;
        }
        /// <summary>
        /// Same bit test for the DeclarationChange flag.
        /// </summary>
        private bool IsDeclarationChange(SearchTarget target) {
            return (target & SearchTarget.DeclarationChange) != 0;
        }
        /// <summary>
        /// Activates the type when going up or the member when going down before matching. For a
        /// declaration change in a language that cannot rename implicit implementations, memberType
        /// becomes the target type, so an explicit implementation of that interface is preferred.
        /// </summary>
        private void RegisterMatchingMember(TypesHash list, CheckDirection checkDirection, ITypeElement memberType, IMemberElement member, ITypeElement type, string implementedMemberName, bool checkExplicitMembers, SearchTarget target) {
            if (memberType == null || type == null || member == null)
                return;

            IMemberElement activatedMember = member;
            ITypeElement activatedType = type;
            switch (checkDirection) {
                case CheckDirection.Up:
                    activatedType = ActivateTypeIfNeeded(type, member);
                    break;
                case CheckDirection.Down:
                    activatedMember = ActivateMemberIfNeeded(type, member);
                    break;
            }
            if (IsDeclarationChange(target) && !SupportsImplicitImplementationRename(member))
                RegisterMatchingMember(list, checkDirection, memberType, implementedMemberName, checkExplicitMembers, activatedMember, activatedType, memberType, target);
            else
                RegisterMatchingMember(list, checkDirection, memberType, implementedMemberName, checkExplicitMembers, activatedMember, activatedType, null, target);
        }
        /// <summary>
        /// Finds and corrects the match, reduces both type and member to generic templates, and
        /// records the target under them in the list. A member already listed has the new target
        /// ORed in: Renaming already present plus DeclarationChange gives
        /// Renaming|DeclarationChange.
        /// </summary>
        private void RegisterMatchingMember(TypesHash list, CheckDirection checkDirection, ITypeElement memberType, string implementedMemberName, bool checkExplicitMembers, IMemberElement activatedMember, ITypeElement activatedType, ITypeElement targetType, SearchTarget target) {
            IMemberElement matchingMember = FindMatchingMember(activatedType, targetType, activatedMember, implementedMemberName, checkExplicitMembers);
            matchingMember = CorrectMatchingMember(checkDirection, memberType, activatedMember, activatedType, matchingMember, target);

            if (matchingMember == null)
                return;
            ITypeElement matchingGenericType = TakeGenericTemplate(activatedType);
            IMemberElement matchingGenericMember = TakeGenericTemplate(matchingMember);

            if (matchingGenericType == null || matchingGenericMember == null)
                return;
            Dictionary<IMemberElement, SearchTarget> typeCollection;
            if (list.TryGetValue(matchingGenericType, out typeCollection)) {
                // The initial value is overwritten by TryGetValue; only its result is used.
                SearchTarget taskTarget = target;
                if (typeCollection.TryGetValue(matchingGenericMember, out taskTarget))
                    typeCollection[matchingGenericMember] = taskTarget | target;
                else
                    typeCollection[matchingGenericMember] = target;
            }
            else {
                typeCollection = new Dictionary<IMemberElement, SearchTarget>();
                typeCollection[matchingGenericMember] = target;
                list[matchingGenericType] = typeCollection;
            }
        }
        /// <summary>
        /// Handles an explicit implementation: each qualified Implements entry names an interface
        /// and a member. Returns null when the member has no Implements list.
        /// </summary>
        private TypesHash GetExplicitInterfacesWithDepengingMembers(ITypeElement type, IMemberElement member, SearchTarget target) {
            IExpressionCollection implements = member.Implements;
            if (implements == null)
                return null;
            TypesHash result = new TypesHash();
            // i holds the count and k the index.
            for (int i = implements.Count, k = 0; k < i; k++) {
                IReferenceExpression expr = implements[k] as IReferenceExpression;
                if (expr == null)
                    continue;
                IExpression iExpr = expr.Source;
                if (iExpr == null)
                    continue;
                IInterfaceElement iele = Resolver.ResolveExpression(iExpr) as IInterfaceElement;
                if (iele == null)
                    continue;
                if (!CanRegisterAsMemberInBaseInterface(type, iele, member))
                    continue;

                // A declaration change matches by the name written in the Implements entry;
                // renaming matches with no name given. The two are registered separately, so each
                // carries its own flag.
                if (IsDeclarationChange(target))
                    RegisterMatchingMember(result, CheckDirection.Up, type, member, iele, expr.Name, false, SearchTarget.DeclarationChange);
                if (IsRenaming(target))
                    RegisterMatchingMember(result, CheckDirection.Up, type, member, iele, null, false, SearchTarget.Renaming);
            }
            return result;
        }
        /// <summary>
        /// Picks the widest container available: the solution, else the project, else the first
        /// file; null when there is none.
        /// </summary>
        private IElement GetScope(IElement element) {
            if (element == null)
                return null;
            IElement scope = element.Solution;
            if (scope != null)
                return scope;
            scope = element.Project;
            if (scope != null)
                return scope;
            if (element.Files == null || element.Files.Count == 0)
                return null;
            return element.Files[0];
        }
        /// <summary>
        /// Asks the descendant searcher once per type for each search; the cache is emptied by
        /// ClearData.
        /// </summary>
        private ITypeElement[] GetDescendants(ITypeElement type) {
            if (type == null)
                return null;
            ITypeElement[] result;
            if (_DescendantsCache.TryGetValue(type, out result))
                return result;
            result = _DescendantSearcher.GetDescendants(type);
            _DescendantsCache.Add(type, result);
            return result;
        }
        /// <summary>
        /// Collects the type's other explicit members that match, by name, any interface member
        /// this explicit member implements, leaving out the member itself. A member that is not
        /// explicit gives an empty array.
        /// </summary>
        private IMemberElement[] GetRelatedExplicitMembers(ITypeElement type, IMemberElement member) {
            if (member == null || !member.IsExplicitInterfaceMember)
                return new IMemberElement[0];
            IMemberElement[] declaredMembers = GetMembersFromImplements(member);
            if (declaredMembers == null)
                return new IMemberElement[0];
            IElementCollection typeMembers = new IElementCollection();
            typeMembers.AddRange(type.Members);
            List<IMemberElement> list = new List<IMemberElement>();
            foreach (IMemberElement dm in declaredMembers) {
                IElementCollection matchingMembers = Resolver.FindMatchingMembers(typeMembers, dm, dm.Name, true, true);
                if (matchingMembers != null) {
                    foreach (IMemberElement m in matchingMembers) {
                        if (m != null && m.IsExplicitInterfaceMember && !LiteModelUtils.DeclarationsMatch(_Resolver, member, m))
                            list.Add(m);
                    }
                }
            }
            return list.ToArray();
        }
        /// <summary>
        /// Yields sibling explicit members only when the member is explicit, is declared in this
        /// very type, and the current target is not exactly Renaming. The test is an equality, so a
        /// combined target still passes. The siblings are always tagged DeclarationChange.
        /// </summary>
        private Dictionary<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>> GetActiveTypeWithDepengingMembers(ITypeElement type, IMemberElement member) {
            Dictionary<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>> activeTypeMembers = new Dictionary<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>>();
            if (type == null || member == null)
                return activeTypeMembers;
            if (!member.IsExplicitInterfaceMember)
                return activeTypeMembers;

            ITypeElement parent = member.Parent as ITypeElement;
            if (parent == null)
                return activeTypeMembers;
            if (!LiteModelUtils.DeclarationsMatch(_Resolver, type, parent, false))
                return activeTypeMembers;
            if (_Target == SearchTarget.Renaming)
                return activeTypeMembers;
            IMemberElement[] relatedMembers = GetRelatedExplicitMembers(type, member);
            if (relatedMembers != null)
                activeTypeMembers.Add(type, new KeyValuePair<IMemberElement[], SearchTarget>(relatedMembers, SearchTarget.DeclarationChange));

            return activeTypeMembers;
        }
        /// <summary>
        /// An explicit member goes through its named interfaces only. In a language without
        /// implicit implementation rename, a rename then spreads there only as a declaration
        /// change. Other members are matched in each direct base type that passes the class or
        /// interface rules.
        /// </summary>
        private TypesHash GetBaseTypesWithDepengingMembers(ITypeElement type, IMemberElement member) {
            if (type == null || member == null)
                return null;
            if (member.IsExplicitInterfaceMember) {
                if (IsRenaming(_Target) && !SupportsImplicitImplementationRename(member))
                    return GetExplicitInterfacesWithDepengingMembers(type, member, SearchTarget.DeclarationChange);
                return GetExplicitInterfacesWithDepengingMembers(type, member, _Target);
            }

            ITypeElement[] types = Resolver.ResolveBaseTypes(type);
            if (types == null)
                return null;
            TypesHash result = new TypesHash();
            foreach (ITypeElement t in types) {
                if (CanRegisterAsMemberInBaseClass(type, t, member) || CanRegisterAsMemberInBaseInterface(type, t, member))
                    RegisterMatchingMember(result, CheckDirection.Up, type, member, t, null, false, _Target);
            }
            return result;
        }
        /// <summary>
        /// Explicit members are skipped because nothing derives from an explicit implementation.
        /// For derived classes, explicit implementations are checked unless an interface member is
        /// being searched in a language without implicit implementation rename. In that case a
        /// non-renaming search still checks explicit implementations but only as DeclarationChange,
        /// while a pure rename skips them. Derived interfaces never check explicit members.
        /// </summary>
        private TypesHash GetDerivedTypesWithDepengingMembers(ITypeElement type, IMemberElement member) {
            if (type == null || member == null || member.IsExplicitInterfaceMember)
                return null;

            ITypeElement[] types = GetDescendants(type);
            if (types == null)
                return null;
            TypesHash result = new TypesHash();
            foreach (ITypeElement t in types) {
                if (CanRegisterAsMemberInDerivedClass(type, t, member)) {
                    bool checkExplicitMembers = (!(type is IInterfaceElement)) || SupportsImplicitImplementationRename(member);
                    if (checkExplicitMembers)
                        RegisterMatchingMember(result, CheckDirection.Down, type, member, t, null, checkExplicitMembers, _Target);
                    else if (_Target != SearchTarget.Renaming)
                        RegisterMatchingMember(result, CheckDirection.Down, type, member, t, null, true, SearchTarget.DeclarationChange);
                    else
                        RegisterMatchingMember(result, CheckDirection.Down, type, member, t, null, false, _Target);
                } else if (CanRegisterAsMemberInDerivedInterface(type, t, member))
                    RegisterMatchingMember(result, CheckDirection.Down, type, member, t, null, false, _Target);
            }
            return result;
        }
        /// <summary>
        /// Tasks are keyed by snapshot types, so a miss on the given type is retried with its
        /// snapshot counterpart.
        /// </summary>
        private Dictionary<IMemberElement, SearchTask> GetAnalyzedMembers(ITypeElement type) {
            if (type == null)
                return null;
            Dictionary<IMemberElement, SearchTask> tasks;
            if (_TaskMap.TryGetValue(type, out tasks))
                return tasks;
            ITypeElement cachedType = LiteModelUtils.FindElementInSnapshotStructure(type) as ITypeElement;
            if(cachedType != null && _TaskMap.TryGetValue(cachedType, out tasks))
                return tasks;
            return null;
        }
        /// <summary>
        /// Same two-step lookup for members: the member as given, then its snapshot copy.
        /// </summary>
        private SearchTask GetTaskForMember(Dictionary<IMemberElement, SearchTask> tasks, IMemberElement member) {
            if (tasks == null || member == null)
                return null;
            SearchTask task;
            if (tasks.TryGetValue(member, out task))
                return task;
            IMemberElement cachedMember = TakeMemberFromCache(member);
            if (cachedMember != null && tasks.TryGetValue(cachedMember, out task))
                return task;
            return null;
        }
        /// <summary>
        /// Falls back to the member itself when it has no snapshot counterpart, so non-null input
        /// never gives null.
        /// </summary>
        private IMemberElement TakeMemberFromCache(IMemberElement member) {
            if (member == null)
                return null;
            IMemberElement m = LiteModelUtils.FindElementInSnapshotStructure(member) as IMemberElement;
            if(m != null)
                return m;
            return member;
        }
        /// <summary>
        /// Keeps the element unchanged unless its snapshot counterpart is a type.
        /// </summary>
        private IElement TakeTypeFromCache(IElement element) {
            if (element == null)
                return null;
            ITypeElement t = LiteModelUtils.FindElementInSnapshotStructure(element) as ITypeElement;
            if(t != null)
                element = t;
            return element;
        }
        /// <summary>
        /// Creates the member-to-task map for the snapshot form of the type on first use.
        /// </summary>
        private Dictionary<IMemberElement, SearchTask> RegisterTaskList(ITypeElement type) {
            type = TakeTypeFromCache(type) as ITypeElement;
            if (type == null)
                return null;
            Dictionary<IMemberElement, SearchTask> tasks;
            if (!_TaskMap.TryGetValue(type, out tasks)) {
                tasks = new Dictionary<IMemberElement, SearchTask>();
                _TaskMap.Add(type, tasks);
            }
            return tasks;
        }
        /// <summary>
        /// Returns null when the member already has a task, so the caller does not queue it twice.
        /// </summary>
        private SearchTask RegisterTask(Dictionary<IMemberElement, SearchTask> tasks, ITypeElement type, IMemberElement member, SearchTarget target) {
            type = TakeTypeFromCache(type) as ITypeElement;
            member = TakeMemberFromCache(member);
            if (tasks == null || type == null || member == null)
                return null;
            SearchTask task;
            if (tasks.TryGetValue(member, out task))
                return null;
            task = new SearchTask(this, type, member, target);
            tasks.Add(member, task);
            return task;
        }
        private SearchTask GetTask(ITypeElement type, IMemberElement member) {
            Dictionary<IMemberElement, SearchTask> tasks = GetAnalyzedMembers(type);
            return GetTaskForMember(tasks, member);
        }
        /// <summary>
        /// Dictionary.Add throws if the member is already listed for that type, so this overload is
        /// only for members not yet present.
        /// </summary>
        private void MergeMember(TypesHash list, ITypeElement type, IMemberElement member, SearchTarget target) {
            if (list == null || type == null || member == null)
                return;
            Dictionary<IMemberElement, SearchTarget> typeMembers;
            if (!list.TryGetValue(type, out typeMembers)) {
                typeMembers = new Dictionary<IMemberElement, SearchTarget>();
                list.Add(type, typeMembers);
            }
            typeMembers.Add(member, target);
        }
        /// <summary>
        /// Unlike the overload above, a member already present has the incoming target ORed in
        /// instead of raising an error.
        /// </summary>
        private void MergeMember(TypesHash list, ITypeElement type, Dictionary<IMemberElement, SearchTarget> additional) {
            if (list == null || type == null)
                return;
            Dictionary<IMemberElement, SearchTarget> typeMembers;
            if (!list.TryGetValue(type, out typeMembers)) {
                typeMembers = new Dictionary<IMemberElement, SearchTarget>();
                list.Add(type, typeMembers);
            }
            foreach (KeyValuePair<IMemberElement, SearchTarget> pair in additional) {
                SearchTarget target = pair.Value;
                if (typeMembers.TryGetValue(pair.Key, out target))
                    target |= pair.Value;
                else
                    target = pair.Value;
                typeMembers[pair.Key] = target;
            }
        }
        private void MergeCollections(TypesHash main, TypesHash additional) {
            if(additional == null)
                return;
            foreach(KeyValuePair<ITypeElement, Dictionary<IMemberElement, SearchTarget>> pair in additional) {
                MergeMember(main, pair.Key, pair.Value);
            }
        }
        /// <summary>
        /// Expands each type's member array into single entries, all with that pair's target; null
        /// arrays are skipped.
        /// </summary>
        private void MergeCollections(TypesHash main, Dictionary<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>> additional) {
            if (main == null || additional == null)
                return;
            foreach (KeyValuePair<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>> pair in additional) {
                ITypeElement t = pair.Key;
                IMemberElement[] members = pair.Value.Key;
                if (members != null) {
                    SearchTarget target = pair.Value.Value;
                    foreach(IMemberElement m in members)
                        MergeMember(main, t, m, target);
                }
            }
        }
        /// <summary>
        /// The search records results under the snapshot member; this re-keys that entry to the
        /// member the caller passed, keeping its flags. Nothing changes if the caller's member is
        /// already a key, and without a snapshot entry the member is added as Navigation.
        /// </summary>
        private void ReplaceLiteDeclaration(IMemberElement member, IMemberElement liteMember) {
            if (member == null)
                return;
            if (_Members.ContainsKey(member))
                return;
            SearchTarget target = SearchTarget.Navigation;
            if (_Members.TryGetValue(liteMember, out target)) {
                _Members.Remove(liteMember);
            }
            else
                target = SearchTarget.Navigation;
            _Members[member] = target;
        }
        /// <summary>
        /// Resets every per-search collection; the resolver and descendant searcher are kept.
        /// </summary>
        private void ClearData() {
            _TaskMap.Clear();
            _TaskList.Clear();
            _Members.Clear();
            _DescendantsCache.Clear();
        }
        /// <summary>
        /// Uses ParentType when it is set; otherwise resolves the name qualifier, as written for an
        /// out-of-type declaration, to its first declaration.
        /// </summary>
        private ITypeElement GetParentType(IMemberElement member) {
            if (member == null)
                return null;
            if (member.ParentType != null)
                return member.ParentType;
            if (member.NameQualifier != null)
                return Resolver.FindFirstDeclaration(member.NameQualifier) as ITypeElement;
            return null;
        }

        /// <summary>
        /// Runs the three searches in a fixed order (same-type explicit siblings, base types,
        /// descendants) and ORs them into one map. Null type or member gives an empty map.
        /// </summary>
        internal TypesHash FindDependentTypesWithRelatedMembers(ITypeElement type, IMemberElement member) {
            TypesHash result = new TypesHash();
            if (type == null || member == null)
                return result;
            Dictionary<ITypeElement, KeyValuePair<IMemberElement[], SearchTarget>> activeCollection = GetActiveTypeWithDepengingMembers(type, member);
            MergeCollections(result, activeCollection);
            TypesHash baseCollection = GetBaseTypesWithDepengingMembers(type, member);
            MergeCollections(result, baseCollection);
            TypesHash derivedCollection = GetDerivedTypesWithDepengingMembers(type, member);
            MergeCollections(result, derivedCollection);
            return result;
        }
        /// <summary>
        /// Reduces the type to its generic template but leaves the member as given. An existing
        /// task only gains the target and null is returned. A new task is queued in _TaskList and
        /// returned.
        /// </summary>
        internal SearchTask RegisterTask(ITypeElement type, IMemberElement member, SearchTarget target) {
            if (type == null || member == null)
                return null;
            type = TakeGenericTemplate(type);
            if (type == null)
                return null;
            SearchTask task = GetTask(type, member);
            if (task != null) {
                task.AddSearchTarget(target);
                return null;
            }
            Dictionary<IMemberElement, SearchTask> tasks = RegisterTaskList(type);
            if (tasks == null)
                return null;
            SearchTask newTask = RegisterTask(tasks, type, member, target);
            if (newTask != null)
                _TaskList.Add(newTask);
            return newTask;
        }
        /// <summary>
        /// ORs the target into the member's entry. When the member is not a key as given, its
        /// snapshot copy is tried, and the entry is created under the snapshot form.
        /// </summary>
        internal void RegisterMember(IMemberElement member, SearchTarget target) {
            if (member == null)
                return;
            SearchTarget taskTarget;
            if (_Members.TryGetValue(member, out taskTarget)) {
                _Members[member] = (taskTarget | target);
                return;
            }
            IMemberElement memberSnap = TakeMemberFromCache(member);
            if (memberSnap != null)
                member = memberSnap;
            if (_Members.TryGetValue(member, out taskTarget))
                _Members[member] = (taskTarget | target);
            else
                _Members.Add(member, target);

        }
        /// <summary>
        /// Keeps members whose flags share any bit with target: Renaming|DeclarationChange passes a
        /// Renaming filter, and Navigation alone does not.
        /// </summary>
        public static IMemberElement[] FilterByTarget(IEnumerable<KeyValuePair<IMemberElement, SearchTarget>> members, SearchTarget target) {
            if (members == null)
                return new IMemberElement[0];
            List<IMemberElement> result = new List<IMemberElement>(); ;
            foreach (KeyValuePair<IMemberElement, SearchTarget> kvp in members) {
                if ((kvp.Value & target) != 0)
                    result.Add(kvp.Key);
            }
            return result.ToArray();
        }

        /// <summary>
        /// The overloads without a target filter by Renaming.
        /// </summary>
        public IMemberElement[] FindMembers(IMemberElement member) {
            return FindMembers(member, SearchTarget.Renaming);
        }
        public IMemberElement[] FindMembers(IMemberElement member, SearchTarget target) {
            return FindMembers(member, (LanguageElement)null, target);
        }
        public IMemberElement[] FindMembers(IMemberElement member, LanguageElement scope) {
            return FindMembers(member, scope, SearchTarget.Renaming);
        }
        public IMemberElement[] FindMembers(IMemberElement member, LanguageElement scope, SearchTarget target) {
            return FindMembers(member, false, scope, target);
        }
        public IMemberElement[] FindMembers(IMemberElement member, bool checkReferencedAssembly, LanguageElement scope) {
            return FindMembers(member, checkReferencedAssembly, scope, SearchTarget.Renaming);
        }
        /// <summary>
        /// Runs the full search and keeps only members whose flags overlap the target.
        /// </summary>
        public IMemberElement[] FindMembers(IMemberElement member, bool checkReferencedAssembly, LanguageElement scope, SearchTarget target) {
            IEnumerable<KeyValuePair<IMemberElement, SearchTarget>> foundMembers = FindAllMembers(member, checkReferencedAssembly, scope);
            return FilterByTarget(foundMembers, target);
        }
        public Dictionary<IMemberElement, SearchTarget> FindAllMembers(IMemberElement member, LanguageElement scope) {
            return FindAllMembers(member, false, scope);
        }
        /// <summary>
        /// Starts from the snapshot copy of the member with a Navigation task on its parent type,
        /// and runs the queue until no task is left. The entry is then re-keyed back to the
        /// caller's member. _Members is copied before returning because the finally block clears
        /// it. Null member gives null.
        /// </summary>
        public Dictionary<IMemberElement, SearchTarget> FindAllMembers(IMemberElement member, bool checkReferencedAssembly, LanguageElement scope) {
            if (member == null)
                return null;
            Resolver.BeginResolve();
            try {
                IMemberElement cachedMember = TakeMemberFromCache(member);
                ITypeElement parentType = GetParentType(cachedMember);
                RegisterTask(parentType, cachedMember, SearchTarget.Navigation);
                ProcessTasks();
                ReplaceLiteDeclaration(member, cachedMember);
                return new Dictionary<IMemberElement, SearchTarget>(_Members);
            }
            finally {
                Resolver.EndResolve();
                ClearData();
            }
        }

        /// <summary>
        /// Runs a full search with checkReferencedAssembly set and reports whether any member found
        /// lies in a referenced assembly.
        /// </summary>
        public bool InReferencedAssembly(IMemberElement target, LanguageElement scope) {
            if (target == null)
                return false;
            Dictionary<IMemberElement, SearchTarget> declarations = FindAllMembers(target, true, scope);
            if (declarations == null || declarations.Count == 0)
                return false;
            foreach (IMemberElement member in declarations.Keys) {
                if (member.InReferencedAssembly)
                    return true;
            }
            return false;
        }
        public bool InReferencedAssembly(IMemberElement target) {
            return InReferencedAssembly(target, null);
        }

        /// <summary>
        /// The resolver shared by this searcher and the code it hands it to.
        /// </summary>
        internal SourceTreeResolver Resolver {
            get { return _Resolver; }
        }
    }
}
