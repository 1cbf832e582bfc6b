/*
 * Holds one pending member search for a type with a set of search targets and runs it on its
 * CascadeMemberSearcher. Execute first registers the member with its target and marks the task as
 * executed. It then asks the searcher for dependent types and registers a task for each of their
 * related members. Targets merged later through AddSearchTarget are sent to the searcher again
 * once the task has run.
 */
using System;
using System.Collections.Generic;
using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser {
	internal class SearchTask {
		CascadeMemberSearcher _Searcher;
		ITypeElement _Type;
		IMemberElement _Member;
		SearchTarget _Target;
		bool _Executed = false;
		/// <summary>
		/// Initializes a new instance of the SearchTask class.
		/// </summary>
		/// <param name="searcher">Object that manages searching progress.</param>
		public SearchTask(CascadeMemberSearcher searcher, ITypeElement parentType, IMemberElement member, SearchTarget targetSet) {
			_Searcher = searcher;
			_Type = parentType;
			_Member = member;
			_Target = targetSet;
		}

		private void RegisterDepengingTasks() {
			TypesHash typesWithReferencesOfMember;
			typesWithReferencesOfMember = _Searcher.FindDependentTypesWithRelatedMembers(_Type, _Member);
			if(typesWithReferencesOfMember == null)
				return;
			foreach(ITypeElement typeElement in typesWithReferencesOfMember.Keys) {
				Dictionary<IMemberElement, SearchTarget> ownMembers;
				ownMembers = typesWithReferencesOfMember[typeElement];
				if(ownMembers != null) {
					foreach(KeyValuePair<IMemberElement, SearchTarget> pair in ownMembers) {
						IMemberElement memberElement = pair.Key;
						SearchTarget target = ownMembers[memberElement];
						_Searcher.RegisterTask(typeElement, memberElement, target);
					}
				}
			}
		}
		private void RegisterMembers() {
			_Searcher.RegisterMember(_Member, _Target);
		}
		/// <summary>
		/// True when every listed member of each type that descends from this task's type is an
		/// explicit interface member. A null map gives false; an empty map, or one with no
		/// descending types, gives true.
		/// </summary>
		private bool AllDescendentsAreExplicit(Dictionary<ITypeElement, List<IMemberElement>> types) {
			if(types == null)
				return false;
			foreach(ITypeElement type in types.Keys) {
				if(type.DescendsFrom(_Type)) {
					List<IMemberElement> members = types[type];
					foreach(IMemberElement member in members) {
						if(!member.IsExplicitInterfaceMember)
							return false;
					}
				}
			}
			return true;
		}
		public void Execute() {
			if(_Searcher == null || _Member == null)
				return;
			RegisterMembers();
			// Set before the dependent tasks are registered, so any AddSearchTarget call from here
			// on registers the member again with the merged target.
			_Executed = true;
			RegisterDepengingTasks();
		}
		public void AddSearchTarget(SearchTarget target) {
			// Targets combine by bitwise OR, so adding one that is already present leaves _Target
			// unchanged.
			_Target |= target;
			if(_Executed)
				_Searcher.RegisterMember(_Member, _Target);
		}

		/// <summary>
		/// Defines whether target type has own member.
		/// </summary>
		/// <returns>True if type has its own member and false otherwise.</returns>
		public bool HasOwnMember {
			get {
				if(Type == null || Member == null)
					return false;
				return Member.Parent == Type;
			}
		}

		public ITypeElement Type {
			get { return _Type; }
		}

		public IMemberElement Member {
			get { return _Member; }
		}

		public SearchTarget TaskTarget {
			get { return _Target; }
		}
	}
}
