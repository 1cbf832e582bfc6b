/*
 * Represents a parsed type declaration in the lightweight source model, holding its base type
 * references, type parameters, members and nested types. It also answers inheritance questions by
 * walking base types resolved through an ISourceTreeResolver, keeping a visited set so each base
 * is checked once. Members can be released from memory and loaded again through a
 * TypeMembersManager; every path that reads the full member list first calls LoadMembersIfNeeded
 * under a shared lock. WriteData and ReadData write and read fields in the same fixed order, with
 * the member block in one of two layouts chosen by a leading flag.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using System.ComponentModel;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;
using DevExpress.SolriNex.Common;


namespace DevExpress.SolriNex.StructuralParser {
    /// <summary>
    /// Implements ITypeElement for the model and ICachedMemberType so a members manager can drop
    /// and refill this type's member list.
    /// </summary>
    [Serializable]
    internal abstract class LiteTypeElement : LiteMemberElement, ITypeElement, ICachedMemberType {
        /// <summary>
        /// The first base type reference added through AddChild; later references go to the
        /// secondary list.
        /// </summary>
        private LiteTypeReferenceExpression _PrimaryAncestor;
        private LiteTypeReferenceExpressionCollection _SecondaryAncestorsList;
        /// <summary>
        /// Full member list; it also holds the nested types, which SetMembersList adds first and
        /// AddMember adds to both lists.
        /// </summary>
        private LiteMemberElementCollection _MembersList;
        private LiteTypeParameterCollection _TypeParametersList;
        /// <summary>
        /// Nested types are kept apart so they stay reachable and serializable while the rest of
        /// the members are released.
        /// </summary>
        private LiteMemberElementCollection _NestedTypeList;
        /// <summary>
        /// Held weakly, so once the template is collected IsActivatedGeneric turns false and
        /// GenericTemplate returns null.
        /// </summary>
        private WeakReference _GenericTemplate;
        private bool _IsTypeParameter;

        /// <summary>
        /// Not serialized, so a read object starts with members not released unless ReadMembers
        /// sets the flag.
        /// </summary>
        [NonSerialized]
        private bool _MembersAreReleased;
        [NonSerialized]
        private TypeMembersManager _Manager;
        /// <summary>
        /// Guards the release flag and member list against concurrent release, load, read and
        /// write.
        /// </summary>
        private Object _MembersLock = new Object();

        public LiteTypeElement() { }
        public LiteTypeElement(String name)
            : base(name) { }

        #region Type extension methods
        /// <summary>
        /// Starts a walk where the type being tested is also the start type that the walk must not
        /// count as its own ancestor.
        /// </summary>
        private static bool DescendsFrom(ITypeElement type, string fullTypeName, Hashtable types) {
            return DescendsFrom(type, type, fullTypeName, types);
        }
        /// <summary>
        /// The start type is replaced by whatever the resolver's GetParentOrCurrentType returns
        /// when the global resolver is a SourceTreeResolver; otherwise the type itself is used.
        /// </summary>
        private static bool DescendsFrom(ITypeElement start, ITypeElement type, string fullTypeName, Hashtable types) {
            ISourceTreeResolver resolver = ParserServices.SourceTreeResolver;
            SourceTreeResolver src = resolver as SourceTreeResolver;
            if (src != null)
                start = src.GetParentOrCurrentType(start);
            return DescendsFrom(resolver, start, type, fullTypeName, types);
        }
        /// <summary>
        /// Same start-type adjustment as above, but with a resolver passed by the caller instead of
        /// the global one.
        /// </summary>
        private static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, string fullTypeName, Hashtable types) {
            ITypeElement start = type;
            SourceTreeResolver src = resolver as SourceTreeResolver;
            if (src != null) {
                start = src.GetParentOrCurrentType(start);
            }
            return DescendsFrom(resolver, start, type, fullTypeName, types);
        }
        /// <summary>
        /// Depth-first search over resolved base types by full name. For example, with A : B and B
        /// : C, testing A against "C" gets bases [B], finds no match, recurses into B, gets [C] and
        /// returns true. The types table records each base visited so cycles and diamond shapes are
        /// walked once. Bases that are the start type, or share its generic template, are skipped
        /// without being recorded.
        /// </summary>
        private static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement start, ITypeElement type, string fullTypeName, Hashtable types) {
            ITypeElement[] baseTypes = type.GetBaseTypes(resolver);
            // A type whose bases cannot be resolved is treated as descending from nothing.
            if (baseTypes == null)
                return false;
            foreach (ITypeElement baseType in baseTypes) {
                if (types.ContainsKey(baseType) || CheckSameTypeReferenceOrGenericTemplate(baseType, start))
                    continue;
                else
                    types.Add(baseType, baseType);
                if (baseType.FullName == fullTypeName)
                    return true;
                if (DescendsFrom(resolver, start, baseType, fullTypeName, types))
                    return true;
            }
            return false;
        }
        /// <summary>
        /// Overload used when matching against a type element rather than a name; the full name is
        /// read once from checkedType and passed down.
        /// </summary>
        private static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, ITypeElement checkedType, Hashtable types) {
            ITypeElement start = type;
            SourceTreeResolver src = resolver as SourceTreeResolver;
            if (src != null) {
                start = src.GetParentOrCurrentType(start);
            }
            return DescendsFrom(resolver, start, type, checkedType, checkedType.FullName, types);
        }
        /// <summary>
        /// Same walk as the name-based search, but a base with a matching full name is also checked
        /// for an implicit generic type parameter conversion against checkedType before the result
        /// is accepted.
        /// </summary>
        private static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement start, ITypeElement type, ITypeElement checkedType, string fullName, Hashtable types) {
            ITypeElement[] baseTypes = type.GetBaseTypes(resolver);
            if (baseTypes == null)
                return false;
            foreach (ITypeElement baseType in baseTypes) {
                if (types.ContainsKey(baseType) || CheckSameTypeReferenceOrGenericTemplate(baseType, start))
                    continue;
                else
                    types.Add(baseType, baseType);
                if (baseType.FullName == fullName) {
                    bool baseIsNull = baseType == null;
                    bool checkedIsNull = checkedType == null;
                    if (!baseIsNull && !checkedIsNull) {
                        if (TypeComparer.HasImplicitGenericTypeParametersConversion(resolver, baseType, checkedType))
                            return true;
                        if (baseIsNull == checkedIsNull)
                            return true;
                    }
                }
                if (DescendsFrom(resolver, start, baseType, checkedType, fullName, types))
                    return true;
            }
            return false;
        }
        #endregion

        /// <summary>
        /// Refills the member list through the registered manager only when members were released;
        /// with no manager nothing is loaded and the list stays empty.
        /// </summary>
        private void LoadMembersIfNeeded() {
            lock (_MembersLock) {
                if (_MembersAreReleased && _Manager != null)
                    _Manager.LoadMembers(this);
            }
        }
        /// <summary>
        /// Rebuilds the member list in place, nested types first, then each LiteMemberElement from
        /// members, each re-parented to this type. Items of other kinds are skipped, and a null
        /// list leaves only the nested types.
        /// </summary>
        private void SetMembersList(NodeList members) {
            if (_MembersList == null)
                _MembersList = new LiteMemberElementCollection();
            else
                _MembersList.Clear();
            if (_NestedTypeList != null)
                _MembersList.AddRange(_NestedTypeList);
            if (members == null)
                return;
            for (int i = 0; i < members.Count; i++) {
                LiteMemberElement member = members[i] as LiteMemberElement;
                if (member == null)
                    continue;
                _MembersList.Add(member);
                member.SetParent(this);
            }
        }
        /// <summary>
        /// Nested types are taken out of the list before writing because they are serialized on
        /// their own in WriteData. The flag written first tells ReadMembers which layout follows.
        /// The nested types are put back into the list on every path once writing is done.
        /// </summary>
        private void WriteMembers(NodeList members, BinaryWriter writer) {
            // The flag is written first so ReadMembers knows whether the members follow inline or
            // are handled by the project's source model.
            writer.Write(ProjectSourceModelCache.UseSeparateMembersStorage);
            // Nested types are removed here because WriteData already wrote them, so the inline
            // member block holds them only once.
            this.RemoveNestedTypes(members, _NestedTypeList);
            if (!ProjectSourceModelCache.UseSeparateMembersStorage) {
                Write(writer, _MembersList);
                this.RestoreNestedTypes(members, _NestedTypeList);
                return;
            }
            // With separate storage but no project or source model, no member data follows the
            // flag.
            ProjectElement project = this.Project as ProjectElement;
            if (project == null || project.SourceModel == null) {
                this.RestoreNestedTypes(members, _NestedTypeList);
                return;
            }
            project.SourceModel.WriteMembers(this, members, writer);
            this.RestoreNestedTypes(members, _NestedTypeList);
        }
        /// <summary>
        /// The parameter name hides the field of the same name; whichever list is passed is used.
        /// Only entries not already present are added, so calling this twice does not add
        /// duplicates.
        /// </summary>
        private void RestoreNestedTypes(NodeList members, LiteMemberElementCollection _NestedTypeList) {
            if (members == null || _NestedTypeList == null || _NestedTypeList.Count == 0)
                return;
            for (int i = 0; i < _NestedTypeList.Count; i++) {
                object nested = _NestedTypeList[i];
                if (!members.Contains(nested))
                    members.Add(nested);
            }
        }
        /// <summary>
        /// Removes each nested type found in members; a null or empty list on either side leaves
        /// members unchanged.
        /// </summary>
        private void RemoveNestedTypes(NodeList members, LiteMemberElementCollection nestedTypeList) {
            if (members == null || members.Count == 0 || nestedTypeList == null || nestedTypeList.Count == 0)
                return;
            for (int i = 0; i < nestedTypeList.Count; i++) {
                object nested = nestedTypeList[i];
                if (nested != null && members.Contains(nested))
                    members.Remove(nested);
            }
        }
        /// <summary>
        /// Reads the member block written by WriteMembers, using the leading flag to pick the
        /// layout.
        /// </summary>
        private void ReadMembers(BinaryReader reader) {
            bool useSeparateStorage = reader.ReadBoolean();
            if (!useSeparateStorage) {
                // The inline layout had nested types taken out before writing, so they are added
                // back after the list is read.
                ReadMemberElements(ref _MembersList, reader);
                this.RestoreNestedTypes(_MembersList, _NestedTypeList);
                return;
            }

            // Separate storage needs a LiteDataReader with a project and source model; otherwise
            // nothing more is read here.
            LiteDataReader dataReader = reader as LiteDataReader;
            if (dataReader == null || dataReader.Project == null || dataReader.Project.SourceModel == null)
                return;
            NodeList members = dataReader.Project.SourceModel.ReadMembers(this, reader);
            // When members load on demand, the members just read are not attached and the type is
            // marked as released, so the first access loads them through the manager.
            if (ProjectSourceModelCache.LoadMembersOnDemand) {
                _MembersAreReleased = true;
            }
            else {
                this.SetMembersList(members);
            }
        }

        /// <summary>
        /// True when the two are the same object, or when first is an instance of a generic whose
        /// template is second or is also second's template; for example, two constructed forms of
        /// one generic template compare equal. Null on either side gives false.
        /// </summary>
        internal static bool CheckSameTypeReferenceOrGenericTemplate(ITypeElement first, ITypeElement second) {
            if (first == null || second == null)
                return false;
            if (first == second)
                return true;
            return first.GenericTemplate != null &&
                    (first.GenericTemplate == second || first.GenericTemplate == second.GenericTemplate);
        }

        #region AddParameterConstraints Realization
        /// <summary>
        /// Collects full names of the parameter's non-null constraints; returns an empty list for a
        /// null parameter or no constraints.
        /// </summary>
        private List<string> GetConstraintsNames(ITypeParameter typeParameter) {
            List<string> result = new List<string>();
            if (typeParameter == null)
                return result;
            ITypeParameterConstraintCollection constraints = typeParameter.Constraints;
            if (constraints == null || constraints.Count == 0)
                return result;
            foreach (ITypeParameterConstraint constraint in constraints) {
                if (constraint == null)
                    continue;
                result.Add(constraint.FullName);
            }
            return result;
        }

        /// <summary>
        /// Adds to firstParameter each constraint of secondParameter whose full name it lacks; only
        /// LiteTypeParameterElement targets and LiteTypeParameterConstraintElement constraints take
        /// part, others are ignored.
        /// </summary>
        private void MergeConstraints(ITypeParameter firstParameter, ITypeParameter secondParameter) {
            if (firstParameter == null || secondParameter == null)
                return;
            LiteTypeParameterElement firstLiteParameter = firstParameter as LiteTypeParameterElement;
            if (firstLiteParameter == null)
                return;
            List<string> names = GetConstraintsNames(firstParameter);
            if (names == null)
                return;
            ITypeParameterConstraintCollection constraints = secondParameter.Constraints;
            if (constraints == null || constraints.Count == 0)
                return;
            foreach (ITypeParameterConstraint constraint in constraints) {
                if (constraint == null)
                    continue;
                if (!names.Contains(constraint.FullName)) {
                    LiteTypeParameterConstraintElement liteConstraint = constraint as LiteTypeParameterConstraintElement;
                    if (liteConstraint != null)
                        firstLiteParameter.AddConstraint(liteConstraint);
                }
            }
        }

        #endregion

        #region Generic Related Code

        /// <summary>
        /// Rather than adding a second parameter with the same name, merges the incoming
        /// parameter's constraints into each existing type parameter whose name matches. A type
        /// with no type parameters ignores the call.
        /// </summary>
        [EditorBrowsable(EditorBrowsableState.Never)]
        internal void AddParameterConstraints(ITypeParameter typeParameter) {
            if (typeParameter == null)
                return;
            ITypeParameterCollection typeParameters = this.TypeParameters;
            if (typeParameters == null || typeParameters.Count == 0)
                return;
            foreach (ITypeParameter existedTypeParameter in typeParameters) {
                if (existedTypeParameter == null)
                    continue;
                if (LiteModelUtils.NamesMatch(existedTypeParameter, typeParameter))
                    this.MergeConstraints(existedTypeParameter, typeParameter);
            }
        }
        #endregion

        #region Visitor Pattern Code
        /// <summary>
        /// Visits type parameters, then ancestors, then members. While members are released on
        /// demand, only nested types are visited so a visit does not force a reload.
        /// </summary>
        protected override void Accept(IElementVisitor visitor) {
            base.Accept(visitor);
            if (_TypeParametersList != null)
                LiteModelUtils.VisitNodeList(_TypeParametersList, visitor);
            if (_PrimaryAncestor != null)
                visitor.Visit(_PrimaryAncestor);
            if (_SecondaryAncestorsList != null)
                LiteModelUtils.VisitNodeList(_SecondaryAncestorsList, visitor);
            if (ProjectSourceModelCache.LoadMembersOnDemand && _MembersAreReleased) {
                if (_NestedTypeList != null)
                    LiteModelUtils.VisitNodeList(_NestedTypeList, visitor);
            }
            else {
                // Members already include nested types, so visiting only this list covers them
                // without visiting them twice.
                LoadMembersIfNeeded();
                if (_MembersList != null)
                    LiteModelUtils.VisitNodeList(_MembersList, visitor);
            }
        }

        private IEnumerable<IElement> GetBaseAllChildren() {
            return base.GetAllChildren();
        }

        /// <summary>
        /// Yields children in the same order and under the same released-member rule as Accept.
        /// </summary>
        protected override IEnumerable<IElement> GetAllChildren() {
            foreach (IElement current in this.GetBaseAllChildren())
                yield return current;
            if (this._TypeParametersList != null) {
                foreach (IElement current2 in this._TypeParametersList) {
                    yield return current2;
                }
            }
            if (this._PrimaryAncestor != null)
                yield return this._PrimaryAncestor;

            if (this._SecondaryAncestorsList != null) {
                foreach (IElement current3 in this._SecondaryAncestorsList) {
                    yield return current3;
                }
            }
            if (ProjectSourceModelCache.LoadMembersOnDemand && this._MembersAreReleased) {
                if (this._NestedTypeList != null) {
                    foreach (IElement current4 in this._NestedTypeList) {
                        yield return current4;
                    }
                }
            }
            else {
                // Runs lazily, when the enumerator reaches this point, not when GetAllChildren is
                // called.
                this.LoadMembersIfNeeded();
                if (this._MembersList != null) {
                    foreach (IElement current5 in this._MembersList) {
                        yield return current5;
                    }
                }
            }
            yield break;
        }
        #endregion

        /// <summary>
        /// Copies the source's ancestors, members, nested types and type parameters as deep clones
        /// and parents each copy to this type. A null source or one that is not a LiteTypeElement
        /// copies only base data or nothing.
        /// </summary>
        protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
            if (source == null) return;
            base.CloneDataFrom(source, options);
            if (!(source is LiteTypeElement)) return;
            LiteTypeElement Source = (LiteTypeElement)source;
            if (options.KeepAccessSpecifierTemplate) {
                // The clone records the source as its generic template, so
                // CheckSameTypeReferenceOrGenericTemplate treats the two as the same type.
                this.GenericTemplate = Source;
            }
            if (Source._PrimaryAncestor != null)
                SetPrimaryAncestor(Source._PrimaryAncestor.Clone(options) as LiteTypeReferenceExpression);
            if (Source._SecondaryAncestorsList != null) {
                _SecondaryAncestorsList = Source._SecondaryAncestorsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
                SetParent(_SecondaryAncestorsList);
            }
            // Members are loaded on the source first so released members are not cloned as an
            // empty list.
            Source.LoadMembersIfNeeded();
            if (Source._MembersList != null) {
                _MembersList = Source._MembersList.DeepClone(options) as LiteMemberElementCollection;
                SetParent(_MembersList);
            }
            if (Source._NestedTypeList != null) {
                _NestedTypeList = Source._NestedTypeList.DeepClone(options) as LiteMemberElementCollection;
                SetParent(_NestedTypeList);
            }
            if (Source._TypeParametersList != null) {
                _TypeParametersList = Source._TypeParametersList.DeepClone(options) as LiteTypeParameterCollection;
                SetParent(_TypeParametersList);
            }
        }

        /// <summary>
        /// Looks in the primary ancestor, secondary ancestors, members and type parameters in that
        /// order and replaces only the first hit. A replaced member that is also a nested type is
        /// replaced in both lists so they stay in step.
        /// </summary>
        public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
            this.LoadMembersIfNeeded();
            if (_PrimaryAncestor == oldElement) {
                SetPrimaryAncestor(newElement as LiteTypeReferenceExpression);
                return;
            }
            if (LiteElementHelper.Contains(_SecondaryAncestorsList, oldElement)) {
                LiteElementHelper.Replace(_SecondaryAncestorsList, oldElement, newElement);
                return;
            }
            if (LiteElementHelper.Contains(_MembersList, oldElement)) {
                LiteElementHelper.Replace(_MembersList, oldElement, newElement);
                if (LiteElementHelper.Contains(this.NestedTypeList, oldElement))
                    LiteElementHelper.Replace(this.NestedTypeList, oldElement, newElement);
            }
            else if (LiteElementHelper.Contains(_TypeParametersList, oldElement))
                LiteElementHelper.Replace(_TypeParametersList, oldElement, newElement);
        }
        
        /// <summary>
        /// Assigning null clears the primary ancestor; a non-null one is parented to this type.
        /// </summary>
        public void SetPrimaryAncestor(LiteTypeReferenceExpression ancestor) {
            _PrimaryAncestor = ancestor;
            if (_PrimaryAncestor != null)
                _PrimaryAncestor.SetParent(this);
        }
        public void AddSecondaryAncestor(LiteTypeReferenceExpression ancestor) {
            if (ancestor == null)
                return;
            LiteElementHelper.AddElement(this, this.SecondaryAncestorsList, ancestor);
        }
        public void RemoveSecondaryAncestor(LiteTypeReferenceExpression ancestor) {
            LiteElementHelper.RemoveElement(_SecondaryAncestorsList, ancestor);
        }
        public void AddTypeParameter(LiteTypeParameterElement typeParameter) {
            if (typeParameter == null)
                return;
            LiteElementHelper.AddElement(this, this.TypeParametersList, typeParameter);
        }
        public void AddTypeParameters(LiteTypeParameterCollection typeParameters) {
            if (typeParameters == null)
                return;
            LiteElementHelper.AddElements(this, this.TypeParametersList, typeParameters);
        }
        /// <summary>
        /// Clears before adding, so assigning a null or non-Lite collection leaves the type with no
        /// type parameters.
        /// </summary>
        public void SetTypeParameters(LiteTypeParameterCollection typeParameters) {
            TypeParametersList.Clear();
            AddTypeParameters(typeParameters);
        }

        public void RemoveTypeParameter(LiteTypeParameterElement typeParameter) {
            LiteElementHelper.RemoveElement(_TypeParametersList, typeParameter);
        }
        /// <summary>
        /// While members are released on demand, only nested types are kept, in the nested list,
        /// and SetMembersList adds them to the full list on the next load; other members added then
        /// are dropped.
        /// </summary>
        public void AddMember(LiteMemberElement member) {
            if (member == null)
                return;
            if (ProjectSourceModelCache.LoadMembersOnDemand && _MembersAreReleased) {
                if (member is ITypeElement)
                    LiteElementHelper.AddElement(this, this.NestedTypeList, member);
                return;
            }
            // Loading first keeps a later SetMembers from being skipped or from replacing the
            // member added here.
            LoadMembersIfNeeded();
            if (member is ITypeElement)
                LiteElementHelper.AddElement(this, this.NestedTypeList, member);
            LiteElementHelper.AddElement(this, this.MembersList, member);
        }
        /// <summary>
        /// Loads members first so the removal acts on the full list and is not undone by a later
        /// load.
        /// </summary>
        public void RemoveMember(LiteMemberElement member) {
            LoadMembersIfNeeded();
            if (member is ITypeElement)
                LiteElementHelper.RemoveElement(this.NestedTypeList, member);
            LiteElementHelper.RemoveElement(_MembersList, member);
        }

        /// <summary>
        /// Routes a parsed child by kind: members to AddMember, type parameters to constraint
        /// merging, and type references to the primary ancestor slot when empty or else to the
        /// secondary list. Other element kinds are ignored.
        /// </summary>
        public override void AddChild(LiteElement element) {
            if (element == null)
                return;
            if (ElementFilters.IsMember(element)) {
                AddMember(element as LiteMemberElement);
                return;
            }
            if (element is ITypeParameter) {
                AddParameterConstraints(element as ITypeParameter);
                return;
            }
            if (element is LiteTypeReferenceExpression) {
                if (_PrimaryAncestor == null)
                    SetPrimaryAncestor((LiteTypeReferenceExpression)element);
                else
                    AddSecondaryAncestor((LiteTypeReferenceExpression)element);
                return;
            }
        }

        public ITypeElement GetBaseType() {
            return GetBaseType(ParserServices.SourceTreeResolver);
        }
        /// <summary>
        /// Returns the first resolved base type, or null when the resolver returns none.
        /// </summary>
        public ITypeElement GetBaseType(ISourceTreeResolver resolver) {
            ITypeElement[] result = GetBaseTypes(resolver);
            if (result != null && result.Length > 0)
                return result[0];
            return null;
        }
        public ITypeElement[] GetBaseTypes() {
            return GetBaseTypes(ParserServices.SourceTreeResolver);
        }
        /// <summary>
        /// Base types come only from the resolver; the stored ancestor references are not read
        /// here.
        /// </summary>
        public ITypeElement[] GetBaseTypes(ISourceTreeResolver resolver) {
            if (resolver == null)
                throw new ArgumentNullException("resolver");
            return resolver.ResolveBaseTypes(this);
        }
        public ITypeElement[] GetDescendants() {
            return LiteModelUtils.GetDescendants(this);
        }
        public ITypeElement[] GetDescendants(IElement scope) {
            return LiteModelUtils.GetDescendants(this, scope);
        }
        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver) {
            return LiteModelUtils.GetDescendants(resolver, this);
        }
        public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, IElement scope) {
            return LiteModelUtils.GetDescendants(resolver, this, scope);
        }
        /// <summary>
        /// A type counts as being itself, matched by full name, or as being any type it descends
        /// from.
        /// </summary>
        public override bool Is(string fullTypeName) {
            return (FullName == fullTypeName) || DescendsFrom(fullTypeName);
        }
        public override bool Is(ITypeElement type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }
        /// <summary>
        /// Compares by the reflection type's FullName, so a Type matches only where the model uses
        /// the same full-name format.
        /// </summary>
        public override bool Is(Type type) {
            if (type == null)
                return false;
            return Is(type.FullName);
        }
        public override bool Is(ISourceTreeResolver resolver, string fullTypeName) {
            return (FullName == fullTypeName) || DescendsFrom(resolver, fullTypeName);
        }
        public bool Is(ISourceTreeResolver resolver, ITypeElement type) {
            return type != null && Is(resolver, type.FullName);
        }
        public bool Is(ISourceTreeResolver resolver, Type type) {
            return type != null && Is(resolver, type.FullName);
        }
        public bool DescendsFrom(string fullTypeName) {
            return DescendsFrom(this, fullTypeName);
        }
        /// <summary>
        /// Unlike the string overload, this goes through the type-element search, which also
        /// accepts bases reachable by an implicit generic type parameter conversion.
        /// </summary>
        public bool DescendsFrom(ITypeElement type) {
            if (type == null)
                return false;
            return DescendsFrom(ParserServices.SourceTreeResolver, type);
        }
        public bool DescendsFrom(Type type) {
            if (type == null)
                return false;
            return DescendsFrom(type.FullName);
        }
        public bool DescendsFrom(ISourceTreeResolver resolver, string fullTypeName) {
            return DescendsFrom(resolver, this, fullTypeName);
        }
        public bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type) {
            if (type == null)
                return false;
            // A fresh table per call, so visited bases from one query never affect another.
            return DescendsFrom(resolver, this, type, new Hashtable());
        }
        public bool DescendsFrom(ISourceTreeResolver resolver, Type type) {
            if (type == null)
                return false;
            return DescendsFrom(resolver, type.FullName);
        }
        public IMemberElement FindMember(string name) {
            return FindMember(name, true);
        }
        public IMemberElement FindMember(string name, bool searchInAncestors) {
            return FindMember(name, ElementFilters.Member, searchInAncestors);
        }
        public IMemberElement FindMember(string name, IElementFilter filter, bool searchInAncestors) {
            return LiteModelUtils.FindMember(this, name, filter, searchInAncestors);
        }
        public IMemberElementCollection FindMembers(string name) {
            return FindMembers(name, true);
        }
        public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name) {
            return FindMembers(resolver, name, ElementFilters.Member, true);
        }
        public IMemberElementCollection FindMembers(string name, bool searchInAncestors) {
            return FindMembers(name, ElementFilters.Member, searchInAncestors);
        }
        public IMemberElementCollection FindMembers(string name, IElementFilter filter, bool searchInAncestors) {
            return LiteModelUtils.FindMembers(this, name, filter, searchInAncestors);
        }
        public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name, IElementFilter filter, bool searchInAncestors) {
            return LiteModelUtils.FindMembers(resolver, this, name, filter, searchInAncestors);
        }

        /// <summary>
        /// Without a registered manager, released members cannot be loaded again and Members reads
        /// as empty.
        /// </summary>
        public void RegisterManager(TypeMembersManager manager) {
            _Manager = manager;
        }
        /// <summary>
        /// The order here must match ReadData field for field; nested types are written before the
        /// member block, which leaves them out.
        /// </summary>
        public override void WriteData(BinaryWriter writer) {
            lock (_MembersLock) {
                base.WriteData(writer);
                writer.Write(_IsTypeParameter);
                Write(writer, _NestedTypeList);
                WriteMembers(_MembersList, writer);
                Write(writer, _PrimaryAncestor);
                Write(writer, _SecondaryAncestorsList);
                Write(writer, _TypeParametersList);
            }
        }
        /// <summary>
        /// The lock keeps a release or load from changing the member list while it is being filled.
        /// </summary>
        public override void ReadData(BinaryReader reader) {
            lock (_MembersLock) {
                base.ReadData(reader);
                _IsTypeParameter = reader.ReadBoolean();
                ReadElements(ref _NestedTypeList, reader, FirstFile as SourceFile);
                ReadMembers(reader);
                SetPrimaryAncestor((LiteTypeReferenceExpression)Read(reader, FirstFile as SourceFile));
                ReadElements(ref _SecondaryAncestorsList, reader, FirstFile as SourceFile);
                ReadElements(ref _TypeParametersList, reader, FirstFile as SourceFile);
            }
        }

        /// <summary>
        /// Public entry points start each search with an empty visited table.
        /// </summary>
        public static bool DescendsFrom(ITypeElement type, string fullTypeName) {
            Hashtable types = new Hashtable();
            return DescendsFrom(ParserServices.SourceTreeResolver, type, fullTypeName, types);
        }
        public static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, string fullTypeName) {
            Hashtable types = new Hashtable();
            return DescendsFrom(resolver, type, fullTypeName, types);
        }

        /// <summary>
        /// These private lists are created on first access so adders always have a list to write
        /// into.
        /// </summary>
        LiteMemberElementCollection NestedTypeList {
            get {
                if (_NestedTypeList == null)
                    _NestedTypeList = new LiteMemberElementCollection();
                return _NestedTypeList;
            }
        }
        LiteTypeReferenceExpressionCollection SecondaryAncestorsList {
            get {
                if (_SecondaryAncestorsList == null)
                    _SecondaryAncestorsList = new LiteTypeReferenceExpressionCollection();
                return _SecondaryAncestorsList;
            }
        }
        LiteMemberElementCollection MembersList {
            get {
                if (_MembersList == null)
                    _MembersList = new LiteMemberElementCollection();
                return _MembersList;
            }
        }
        LiteTypeParameterCollection TypeParametersList {
            get {
                if (_TypeParametersList == null)
                    _TypeParametersList = new LiteTypeParameterCollection();
                return _TypeParametersList;
            }
        }

        public ITypeReferenceExpression PrimaryAncestor {
            get { return _PrimaryAncestor; }
            set { SetPrimaryAncestor(value as LiteTypeReferenceExpression); }
        }
        /// <summary>
        /// Public read-only views return shared empty collections instead of allocating a list for
        /// a type with no entries.
        /// </summary>
        public ITypeReferenceExpressionCollection SecondaryAncestors {
            get {
                if (_SecondaryAncestorsList == null)
                    return EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
                return _SecondaryAncestorsList;
            }
        }
        /// <summary>
        /// Every read loads released members and tells the manager this type was used, which it can
        /// use in deciding what to release next.
        /// </summary>
        public IMemberElementCollection Members {
            get {
                LoadMembersIfNeeded();
                if (_Manager != null)
                    _Manager.UpdatePriority(this);
                if (_MembersList == null)
                    return EmptyLiteElements.EmptyIMemberElementCollection;
                return _MembersList;
            }
        }
        public ITypeParameterCollection TypeParameters {
            get {
                if (_TypeParametersList == null)
                    return EmptyLiteElements.EmptyITypeParameterCollection;
                return _TypeParametersList;
            }
            set { SetTypeParameters(value as LiteTypeParameterCollection); }
        }

        /// <summary>
        /// Reads through the creating property, so checking IsGeneric allocates an empty type
        /// parameter list if none exists.
        /// </summary>
        public bool IsGeneric {
            get { return TypeParametersList != null && TypeParametersList.Count > 0; }
        }
        public virtual bool IsActivatedGeneric {
            get { return _GenericTemplate != null && _GenericTemplate.IsAlive; }
        }
        public bool IsTypeParameter {
            get { return _IsTypeParameter; }
            set { _IsTypeParameter = value; }
        }
        public virtual IGenericElement GenericTemplate {
            get {
                if (this.IsActivatedGeneric)
                    return _GenericTemplate.Target as IGenericElement;
                return null;
            }
            // The first non-null template is kept: later non-null values are ignored until null
            // clears it.
            set {
                if (value == null)
                    _GenericTemplate = null;
                else
                    if (_GenericTemplate == null)
                        _GenericTemplate = new WeakReference(value);
            }
        }

        [EditorBrowsable(EditorBrowsableState.Never)]
        public override bool IsTypeDeclaration {
            get {
                return true;
            }
        }

        #region Implementation of ICachedMemberType
        /// <summary>
        /// Clears the list in place and marks it released; a type whose list was never created is
        /// left unmarked.
        /// </summary>
        void ICachedMemberType.ReleaseMembers() {
            lock (_MembersLock) {
                if (_MembersList != null) {
                    _MembersList.Clear();
                    _MembersAreReleased = true;
                }
            }
        }
        /// <summary>
        /// Takes members only while released, so a second call or a call without a prior release
        /// changes nothing.
        /// </summary>
        void ICachedMemberType.SetMembers(IElementCollection members) {
            lock (_MembersLock) {
                if (_MembersAreReleased && members != null) {
                    _MembersAreReleased = false;
                    this.SetMembersList(members);
                }
            }
        }

        /// <summary>
        /// Members are kept when any part's file has unsaved in-memory changes or is itself an
        /// IProjectSourceModelCache, since reloading could not bring those back.
        /// </summary>
        bool ICachedMemberType.CanReleaseMembers() {
            for (int i = 0; i < this.Files.Count; i++) {
                ISourceFile part = this.Files[i];
                if (SourceCacheManager.HasChangesInMemory(part as SourceFile)) return false;
                if (part is IProjectSourceModelCache) return false;
            }
            return true;
        }
        /// <summary>
        /// Returns false when there is no project, source model cache or cache manager; otherwise
        /// asks the cache manager whether any of this type's parts are missing.
        /// </summary>
        private bool StorageFilesAreNotFound() {
            if (this.Project == null) return false;
            ProjectSourceModelCache model = this.Project.SourceModel as ProjectSourceModelCache;
            if (model == null || model.CacheManager == null)
                return false;
            SourceCacheManager manager = model.CacheManager;
            return manager.TypePartsAreMissed(this);
        }
        /// <summary>
        /// Lists each named part file once; duplicates are found with a case-sensitive comparison.
        /// </summary>
        List<String> ICachedMemberType.GetFiles() {
            List<String> result = new List<string>();
            for (int i = 0; i < this.Files.Count; i++) {
                ISourceFile part = this.Files[i];
                if (part == null || String.IsNullOrEmpty(part.Name) || result.Contains(part.Name))
                    continue;
                result.Add(part.Name);
            }
            return result;
        }
        /// <summary>
        /// Files and Ranges are read at the same index, so each range belongs to the part file at
        /// that position; names are compared ignoring case.
        /// </summary>
        ITextRangeCollection ICachedMemberType.GetRangesInFile(String fileName) {
            TextRangeCollection result = new TextRangeCollection();
            for (int i = 0; i < this.Files.Count; i++) {
                ISourceFile part = this.Files[i];
                if (part == null || String.IsNullOrEmpty(part.Name) || String.Compare(fileName, part.Name, true) != 0)
                    continue;
                result.Add(this.Ranges[i]);
            }
            return result;
        }
        IMemberElementCollection ICachedMemberType.Members {
            get { return Members; }
        }
        bool ICachedMemberType.MembersAreReleased {
            get { lock (_MembersLock) { return _MembersAreReleased; } }
        }
        TypeMembersManager ICachedMemberType.MembersManager {
            get { return _Manager; }
        }
        TextRange ICachedMemberType.FirstRange {
            get { return FirstRange; }
        }
        String ICachedMemberType.FullName {
            get { return FullName; }
        }
        #endregion
    }
}
