/*
 * Tracks cached member types and their priorities, and keeps a running count of the types whose
 * members are currently loaded. Every change to the dictionary happens under a lock on the
 * dictionary itself. Add registers or replaces an entry, UpdatePriority bumps it and RemoveType
 * drops it. ReleaseUnusedMembers walks all entries, asks the caller's criteria about each one and
 * releases the members it approves, rebuilding the count from scratch. LoadMembers pulls members
 * back from the file cache provider and counts the type again.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
    public class TypeMembersManager {
        public TypeMembersManager(IFileCacheProvider cacheFileSignatureProvider) {
            _FileCacheProvider = cacheFileSignatureProvider;
        }
        public void ReleaseUnusedMembers(MembersReleaseCriteria shouldReleaseMembers) {
            lock(_Priorities) {
                // The count is rebuilt during the pass: each type that still holds members,
                // whether skipped or declined by the criteria, adds one, and released types add
                // nothing.
                _TypeWithMembersCount = 0;
                // The timestamp is taken once, so every type is judged against the same moment.
                long releaseTicks = DateTime.UtcNow.Ticks;
                foreach(KeyValuePair<ICachedMemberType, IPriority> kpTypePriority in _Priorities) {
                    ICachedMemberType type = kpTypePriority.Key;
                    IPriority priority = kpTypePriority.Value;
                    // Types that are already released, or that refuse release, are never passed to
                    // the criteria.
                    bool canCheck = !type.MembersAreReleased && type.CanReleaseMembers();
                    if(canCheck && shouldReleaseMembers(type, priority, releaseTicks)) {
                        // The priority may be null because Add accepts any value; it is reset
                        // before release so a reloaded type starts from its default priority.
                        if(priority!=null)
                            priority.ResetToDefault();
                        type.ReleaseMembers();
                    }
                    else if(!type.MembersAreReleased)
                        _TypeWithMembersCount++;
                }
            }
        }

        public void Add(ICachedMemberType type, IPriority start) {
            lock(_Priorities) {
                // Only types holding members are counted; if the type is already present, its
                // priority entry is overwritten.
                if(!type.MembersAreReleased)
                    _TypeWithMembersCount++;
                _Priorities[type] = start;
            }
        }
        public void UpdatePriority(ICachedMemberType type) {
            lock(_Priorities) {
                // Unregistered types and null priorities are ignored.
                if(_Priorities.ContainsKey(type) && _Priorities[type]!=null)
                    _Priorities[type].UpdatePriority();
            }
        }

        public IElementCollection LoadMembers(ICachedMemberType memberType) {
            // Without a provider it returns null and leaves both the type and the count untouched.
            if(_FileCacheProvider == null)
                return null;
            IElementCollection members = _FileCacheProvider.LoadMembers(memberType);
            memberType.SetMembers(members);
            _TypeWithMembersCount++;
            return members;
        }
        public void RemoveType(ICachedMemberType cachedType) {
            lock(_Priorities) {
                // Only registered types change the count, so removing an unknown type does
                // nothing.
                if(_Priorities.ContainsKey(cachedType)) {
                    if(!cachedType.MembersAreReleased)
                        _TypeWithMembersCount--;
                    _Priorities.Remove(cachedType);
                }
            }
        }

        /// <summary>
        /// Number of registered types whose members are loaded; ReleaseUnusedMembers recomputes it,
        /// and the other methods adjust it one at a time.
        /// </summary>
        int _TypeWithMembersCount;
        Dictionary<ICachedMemberType, IPriority> _Priorities = new Dictionary<ICachedMemberType, IPriority>();
        IFileCacheProvider _FileCacheProvider;
        public int TypeWithMembersCount { get { return _TypeWithMembersCount; } }
        public int RegisteredTypeCount {
            get {
                if(_Priorities == null)
                    return 0;
                return _Priorities.Count; 
            }
        }
    }
}
