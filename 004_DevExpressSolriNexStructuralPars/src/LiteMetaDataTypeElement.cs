/*
 * Models a type read from metadata: its primary and secondary ancestors, type parameters, nested
 * types and members, plus a weak link to the generic template it was activated from. Members can
 * be released and later reloaded through a TypeMembersManager, so every path that reads or changes
 * members first calls LoadMembersIfNeeded under a shared lock. Nested types are kept in a second
 * list that survives a release and goes into the binary stream, while ordinary members are handed
 * to the assembly model. Ancestry queries walk resolver-supplied base types recursively, and a
 * Hashtable of visited types stops the walk from looping.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using System.Xml.Serialization;

using DevExpress.SolriNex.StructuralParser;
using DevExpress.SolriNex.StructuralParser.CodeAnalysis;

namespace DevExpress.SolriNex.StructuralParser
{
	[Serializable]
	abstract class LiteMetaDataTypeElement : LiteMetaDataMemberElement, ITypeElement, IGenericElement, ICachedMemberType
	{
		#region Fields
		/// <summary>
		/// Guards the released flag and the member list, so release, reload and serialization do
		/// not interleave; a C# lock can be re-entered by the thread that already holds it.
		/// </summary>
		private object _MembersLock = new object();

		private LiteMetaDataTypeReferenceExpression _PrimaryAncestor;
		private LiteTypeReferenceExpressionCollection _SecondaryAncestorsList;
		private LiteMemberElementCollection _MembersList;
		private LiteTypeParameterCollection _TypeParametersList;

		/// <summary>
		/// Weak, so a template that is no longer referenced elsewhere can be collected, after which
		/// GenericTemplate returns null and IsActivatedGeneric is false.
		/// </summary>
		private WeakReference _GenericTemplate;

		private bool _IsTypeParameter = false;
		/// <summary>
		/// True after ReadData or ReleaseMembers; while it is set, _MembersList does not hold the
		/// real members until the manager reloads them.
		/// </summary>
		private bool _MembersAreReleased = false;
		/// <summary>
		/// Set by RegisterManager; without a manager, released members are never reloaded and
		/// Members returns whatever the list holds.
		/// </summary>
		private TypeMembersManager _Manager;
		/// <summary>
		/// Holds the nested types apart from _MembersList, so they stay reachable after a release
		/// and are written to the stream even when the other members are not.
		/// </summary>
		private LiteMemberElementCollection _NestedTypeList;
		/// <summary>
		/// When set together with the released flag, visiting and child enumeration skip loading
		/// and expose only nested types.
		/// </summary>
		private bool _LoadMembersOnDemand;
		#endregion

		#region Constructors
		public LiteMetaDataTypeElement() : base() { }
		public LiteMetaDataTypeElement(string name) : base(name) { }
		#endregion

		#region Methods
		static bool DescendsFrom(ITypeElement type, string fullTypeName, Hashtable types)
		{
			return DescendsFrom(ParserServices.SourceTreeResolver, type, fullTypeName, types);
		}
		/// <summary>
		/// Depth-first search through resolved base types. Example: for C : B, B : A and the name
		/// "A", C yields [B]; B is recorded in types, does not match, and the recursion on B yields
		/// [A], which matches. A type already in types is skipped, so a diamond or a cycle is
		/// walked only once.
		/// </summary>
		static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, string fullTypeName, Hashtable types)
		{
			ITypeElement[] parentTypes = type.GetBaseTypes(resolver);
			if (parentTypes == null)
				return false;
			foreach (ITypeElement parentType in parentTypes)
				if (!types.ContainsKey(parentType))
				{
					types.Add(parentType, parentType);
					if (parentType.FullName == fullTypeName)
						return true;
					if (DescendsFrom(resolver, parentType, fullTypeName, types))
						return true;
				}
			return false;
		}
		/// <summary>
		/// Like the name-only search, but a base whose full name matches counts only if
		/// TypeComparer reports an implicit generic type-parameter conversion to checkedType;
		/// otherwise the search goes on into that base's own ancestors.
		/// </summary>
		static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, ITypeElement checkedType, string fullName, Hashtable types)
		{
			ITypeElement[] parentTypes = type.GetBaseTypes(resolver);
			if (parentTypes == null)
				return false;
			foreach (ITypeElement parentType in parentTypes)
				if (!types.ContainsKey(parentType))
				{
					types.Add(parentType, parentType);
					if (parentType.FullName == fullName)
					{
						bool isParentTypeParameter = parentType != null;
						bool isCheckedTypeParameter = checkedType != null;
						if (isParentTypeParameter && isCheckedTypeParameter)
						{
							if (TypeComparer.HasImplicitGenericTypeParametersConversion(resolver, parentType, checkedType))
								return true;
						}
						else if (isParentTypeParameter == isCheckedTypeParameter)
							return true;
					}
					if (DescendsFrom(resolver, parentType, checkedType, fullName, types))
						return true;
				}
			return false;
		}
		/// <summary>
		/// Reloads only when members were released and a manager exists; otherwise the current
		/// list, which may be empty, is used as is.
		/// </summary>
		void LoadMembersIfNeeded()
		{
			lock (_MembersLock)
			{
				if (_MembersAreReleased && _Manager != null)
					_Manager.LoadMembers(this);
			}
		}
		/// <summary>
		/// Rebuilds the list in place with nested types first and then each incoming
		/// LiteMetaDataMemberElement, which is reparented to this type; entries of other types are
		/// skipped, and null input leaves just the nested types.
		/// </summary>
		void SetMembersList(NodeList members)
		{
			if (_MembersList == null)
				_MembersList = new LiteMemberElementCollection();
			else
				_MembersList.Clear();

			if (_NestedTypeList != null)
				_MembersList.AddRange(_NestedTypeList);

			if (members == null)
				return;

			for (int i = 0; i < members.Count; i++)
			{
				LiteMetaDataMemberElement member = members[i] as LiteMetaDataMemberElement;
				if (member == null)
					continue;
				_MembersList.Add(member);
				member.SetParent(this);
			}
		}
		/// <summary>
		/// Nested types are taken out before the assembly model writes the members and put back
		/// afterwards, because they are already written into the binary stream by WriteData.
		/// </summary>
		void WriteMembers()
		{
			MetaDataAssemblyModel assemblyModel = AssemblyModel as MetaDataAssemblyModel;
			if (assemblyModel == null)
				return;
			RemoveNestedTypes(_MembersList, _NestedTypeList);
			assemblyModel.WriteMembers(this, _MembersList);
			RestoreNestedTypes(_MembersList, _NestedTypeList);
		}
		/// <summary>
		/// Re-adds each nested type missing from members, appending at the end, so after a write
		/// the nested types follow the other members.
		/// </summary>
		void RestoreNestedTypes(NodeList members, LiteMemberElementCollection _NestedTypeList)
		{
			if (members == null || _NestedTypeList == null || _NestedTypeList.Count == 0)
				return;
			for (int i = 0; i < _NestedTypeList.Count; i++)
			{
				object o = _NestedTypeList[i];
				if (!members.Contains(o))
					members.Add(o);
			}
		}
		void RemoveNestedTypes(NodeList members, LiteMemberElementCollection nestedTypeList)
		{
			if (members == null || members.Count == 0 || nestedTypeList == null || nestedTypeList.Count == 0)
				return;
			for (int i = 0; i < nestedTypeList.Count; i++)
			{
				object o = nestedTypeList[i];
				if (o != null)
				{
					if (members.Contains(o))
						members.Remove(o);
				}
			}
		}
		protected override void Accept(IElementVisitor visitor)
		{
			base.Accept(visitor);
			if (_TypeParametersList != null)
				LiteModelUtils.VisitNodeList(_TypeParametersList, visitor);
			if (_PrimaryAncestor != null)
				visitor.Visit(_PrimaryAncestor);
			if (_SecondaryAncestorsList != null)
				LiteModelUtils.VisitNodeList(_SecondaryAncestorsList, visitor);
			// Released on-demand members are not loaded just to be visited; only the nested types,
			// which are still held, are visited.
			if (LoadMembersOnDemand && _MembersAreReleased)
			{
				if (_NestedTypeList != null)
					LiteModelUtils.VisitNodeList(_NestedTypeList, visitor);
				return;
			}
			LoadMembersIfNeeded();
			if (_MembersList != null)
				LiteModelUtils.VisitNodeList(_MembersList, visitor);
		}
		IEnumerable<IElement> GetBaseAllChildren()
		{
			return base.GetAllChildren();
		}

		/// <summary>
		/// Because this is an iterator, members are loaded only when enumeration reaches them, not
		/// when the method is called.
		/// </summary>
		protected override IEnumerable<IElement> GetAllChildren()
		{
			foreach (IElement e in GetBaseAllChildren())
				yield return e;
			if (_TypeParametersList != null)
				foreach (IElement parameterElement in _TypeParametersList)
					yield return parameterElement;
			if (_PrimaryAncestor != null)
				yield return _PrimaryAncestor;
			if (_SecondaryAncestorsList != null)
				foreach (IElement secondaryAncestor in _SecondaryAncestorsList)
					yield return secondaryAncestor;
			if (LoadMembersOnDemand && _MembersAreReleased)
			{
				if (_NestedTypeList != null)
					foreach (IElement element in _NestedTypeList)
						yield return element;
				yield break;
			}
			LoadMembersIfNeeded();
			if (_MembersList != null)
				foreach (IElement memberElement in _MembersList)
					yield return memberElement;
		}
		protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
		{
			if (source == null)
				return;
			base.CloneDataFrom(source, options);
			if (!(source is LiteMetaDataTypeElement))
				return;
			LiteMetaDataTypeElement sourceType = (LiteMetaDataTypeElement)source;
			// The setter keeps only the first non-null value, so a clone that already has a
			// template keeps it.
			if (options.KeepAccessSpecifierTemplate)
				GenericTemplate = sourceType;
			if (sourceType._PrimaryAncestor != null)
				SetPrimaryAncestor(sourceType._PrimaryAncestor.Clone(options) as LiteMetaDataTypeReferenceExpression);
			if (sourceType._SecondaryAncestorsList != null)
			{
				_SecondaryAncestorsList = sourceType._SecondaryAncestorsList.DeepClone(options) as LiteTypeReferenceExpressionCollection;
				SetParent(_SecondaryAncestorsList);
			}
			// Source members are loaded before copying, so a clone of a released type still gets
			// the full member list.
			sourceType.LoadMembersIfNeeded();
			if (sourceType._MembersList != null)
			{
				_MembersList = sourceType._MembersList.DeepClone(options) as LiteMemberElementCollection;
				SetParent(_MembersList);
			}
			if (sourceType._NestedTypeList != null)
			{
				_NestedTypeList = sourceType._NestedTypeList.DeepClone(options) as LiteMemberElementCollection;
				SetParent(_NestedTypeList);
			}
			if (sourceType._TypeParametersList != null)
			{
				_TypeParametersList = sourceType._TypeParametersList.DeepClone(options) as LiteTypeParameterCollection;
				SetParent(_TypeParametersList);
			}
		}
		/// <summary>
		/// Members are loaded first, so an element inside a released member list can still be
		/// found. A replaced nested type is also swapped in NestedTypeList to keep the two lists
		/// matching.
		/// </summary>
		public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
		{
			LoadMembersIfNeeded();
			if (_PrimaryAncestor == oldElement)
				SetPrimaryAncestor(newElement as LiteMetaDataTypeReferenceExpression);
			else if (LiteElementHelper.Contains(_SecondaryAncestorsList, oldElement))
				LiteElementHelper.Replace(_SecondaryAncestorsList, oldElement, newElement);
			else if (LiteElementHelper.Contains(_MembersList, oldElement))
			{
				LiteElementHelper.Replace(_MembersList, oldElement, newElement);
				if (LiteElementHelper.Contains(NestedTypeList, oldElement))
					LiteElementHelper.Replace(NestedTypeList, oldElement, newElement);
			}
			else if (LiteElementHelper.Contains(_TypeParametersList, oldElement))
				LiteElementHelper.Replace(_TypeParametersList, oldElement, newElement);
		}
		public void SetPrimaryAncestor(LiteMetaDataTypeReferenceExpression ancestor)
		{
			_PrimaryAncestor = ancestor;
			if (_PrimaryAncestor != null)
				_PrimaryAncestor.SetParent(this);
		}
		public void AddSecondaryAncestor(LiteMetaDataTypeReferenceExpression ancestor)
		{
			if (ancestor == null)
				return;
			LiteElementHelper.AddElement(this, SecondaryAncestorsList, ancestor);
		}
		public void RemoveSecondaryAncestor(LiteMetaDataTypeReferenceExpression ancestor)
		{
			LiteElementHelper.RemoveElement(_SecondaryAncestorsList, ancestor);
		}
		public void AddTypeParameter(LiteMetaDataTypeParameterElement typeParameter)
		{
			if (typeParameter == null)
				return;
			LiteElementHelper.AddElement(this, TypeParametersList, typeParameter);
		}
		public void AddTypeParameters(LiteTypeParameterCollection typeParameters)
		{
			if (typeParameters == null)
				return;
			LiteElementHelper.AddElements(this, TypeParametersList, typeParameters);
		}
		public void SetTypeParameters(LiteTypeParameterCollection typeParameters)
		{
			TypeParametersList.Clear();
			AddTypeParameters(typeParameters);
		}
		public void RemoveTypeParameter(LiteMetaDataTypeParameterElement typeParameter)
		{
			LiteElementHelper.RemoveElement(_TypeParametersList, typeParameter);
		}
		/// <summary>
		/// A type member goes into both NestedTypeList and MembersList; RemoveMember takes it out
		/// of both, so the lists stay consistent.
		/// </summary>
		public void AddMember(LiteMetaDataMemberElement member)
		{
			if (member == null)
				return;
			LoadMembersIfNeeded();
			if (member is ITypeElement)
				LiteElementHelper.AddElement(this, NestedTypeList, member);
			LiteElementHelper.AddElement(this, MembersList, member);
		}
		public void RemoveMember(LiteMetaDataMemberElement member)
		{
			LoadMembersIfNeeded();
			if (member is ITypeElement)
				LiteElementHelper.RemoveElement(NestedTypeList, member);
			LiteElementHelper.RemoveElement(_MembersList, member);
		}
		/// <summary>
		/// Only elements the member filter accepts are added; other children are ignored without an
		/// error.
		/// </summary>
		public override void AddChild(LiteElement element)
		{
			if ((element == null) || !ElementFilters.IsMember(element))
				return;
			AddMember(element as LiteMetaDataMemberElement);
		}
		public ITypeElement GetBaseType()
		{
			return GetBaseType(ParserServices.SourceTreeResolver);
		}
		/// <summary>
		/// Returns the first type reported by the resolver, or null when it reports null or an
		/// empty array.
		/// </summary>
		public ITypeElement GetBaseType(ISourceTreeResolver resolver)
		{
			ITypeElement[] baseTypes = GetBaseTypes(resolver);
			if ((baseTypes != null) && (baseTypes.Length > 0))
				return baseTypes[0];
			return null;
		}
		public ITypeElement[] GetBaseTypes()
		{
			return GetBaseTypes(ParserServices.SourceTreeResolver);
		}
		/// <summary>
		/// Unlike the static search helpers, this throws when no resolver is given.
		/// </summary>
		public ITypeElement[] GetBaseTypes(ISourceTreeResolver resolver)
		{
			if (resolver == null)
				throw new ArgumentNullException("resolver");
			return resolver.ResolveBaseTypes(this);
		}
		public ITypeElement[] GetDescendants()
		{
			return LiteModelUtils.GetDescendants(this);
		}
		public ITypeElement[] GetDescendants(IElement scope)
		{
			return LiteModelUtils.GetDescendants(this, scope);
		}
		public ITypeElement[] GetDescendants(ISourceTreeResolver resolver)
		{
			return LiteModelUtils.GetDescendants(resolver, this);
		}
		public ITypeElement[] GetDescendants(ISourceTreeResolver resolver, IElement scope)
		{
			return LiteModelUtils.GetDescendants(resolver, this, scope);
		}
		/// <summary>
		/// True for the type itself, matched by full name, or for any type reached through the
		/// ancestor walk.
		/// </summary>
		public override bool Is(string fullTypeName)
		{
			return
				(FullName == fullTypeName) ||
				DescendsFrom(fullTypeName);
		}
		public override bool Is(ITypeElement type)
		{
			if (type == null)
				return false;
			return Is(type.FullName);
		}
		public override bool Is(Type type)
		{
			if (type == null)
				return false;
			return Is(type.FullName);
		}
		public override bool Is(ISourceTreeResolver resolver, string fullTypeName)
		{
			return
				(FullName == fullTypeName) ||
				DescendsFrom(resolver, fullTypeName);
		}
		public bool Is(ISourceTreeResolver resolver, ITypeElement type)
		{
			if (type == null)
				return false;
			return Is(resolver, type.FullName);
		}
		public bool Is(ISourceTreeResolver resolver, Type type)
		{
			if (type == null)
				return false;
			return Is(resolver, type.FullName);
		}
		public bool DescendsFrom(string fullTypeName)
		{
			return DescendsFrom(this, fullTypeName);
		}
		/// <summary>
		/// Goes through the overload that also checks generic type-parameter conversion, not the
		/// name-only search used by DescendsFrom(string).
		/// </summary>
		public bool DescendsFrom(ITypeElement type)
		{
			if (type == null)
				return false;
			return DescendsFrom(ParserServices.SourceTreeResolver, type);
		}
		public bool DescendsFrom(Type type)
		{
			if (type == null)
				return false;
			return DescendsFrom(type.FullName);
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, string fullTypeName)
		{
			return DescendsFrom(resolver, this, fullTypeName);
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type)
		{
			if (type == null)
				return false;
			// A new visited table on each call, so results never depend on an earlier search.
			return DescendsFrom(resolver, this, type, type.FullName, new Hashtable());
		}
		public bool DescendsFrom(ISourceTreeResolver resolver, Type type)
		{
			if (type == null)
				return false;
			return DescendsFrom(resolver, type.FullName);
		}
		public IMemberElement FindMember(string name)
		{
			return FindMember(name, true);
		}
		/// <summary>
		/// Defaults to the general member filter; the single-argument overload also searches
		/// ancestors.
		/// </summary>
		public IMemberElement FindMember(string name, bool searchInAncestors)
		{
			return FindMember(name, ElementFilters.Member, searchInAncestors);
		}
		public IMemberElement FindMember(string name, IElementFilter filter, bool searchInAncestors)
		{
			return LiteModelUtils.FindMember(this, name, filter, searchInAncestors);
		}
		public IMemberElementCollection FindMembers(string name)
		{
			return FindMembers(name, true);
		}
		public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name)
		{
			return FindMembers(resolver, name, ElementFilters.Member, true);
		}
		public IMemberElementCollection FindMembers(string name, bool searchInAncestors)
		{
			return FindMembers(name, ElementFilters.Member, searchInAncestors);
		}
		public IMemberElementCollection FindMembers(string name, IElementFilter filter, bool searchInAncestors)
		{
			return LiteModelUtils.FindMembers(this, name, filter, searchInAncestors);
		}
		public IMemberElementCollection FindMembers(ISourceTreeResolver resolver, string name, IElementFilter filter, bool searchInAncestors)
		{
			return LiteModelUtils.FindMembers(resolver, this, name, filter, searchInAncestors);
		}
		/// <summary>
		/// Public entry points create their own visited table, so callers never share or pass one.
		/// </summary>
		public static bool DescendsFrom(ITypeElement type, string fullTypeName)
		{
			Hashtable types = new Hashtable();
			return DescendsFrom(ParserServices.SourceTreeResolver, type, fullTypeName, types);
		}
		public static bool DescendsFrom(ISourceTreeResolver resolver, ITypeElement type, string fullTypeName)
		{
			Hashtable types = new Hashtable();
			return DescendsFrom(resolver, type, fullTypeName, types);
		}
		/// <summary>
		/// The order of the fields written here must match ReadData exactly. Members go to the
		/// assembly model, not to this writer, and only when they are loaded.
		/// </summary>
		public override void WriteData(BinaryWriter writer)
		{
			lock (_MembersLock)
			{
				base.WriteData(writer);
				LiteMetaDataElement.Write(writer, _PrimaryAncestor);
				LiteElement.Write(writer, _SecondaryAncestorsList);
				LiteElement.Write(writer, _TypeParametersList);
				writer.Write(_IsTypeParameter);
				LiteElement.Write(writer, _NestedTypeList);
				if (!_MembersAreReleased)
					WriteMembers();
			}
		}
		/// <summary>
		/// Members are not in the stream, so reading marks them released; they come back later
		/// through the manager and SetMembers. The primary ancestor is set through the property,
		/// which also reparents it.
		/// </summary>
		public override void ReadData(BinaryReader reader)
		{
			lock (_MembersLock)
			{
				base.ReadData(reader);
				PrimaryAncestor = (LiteMetaDataTypeReferenceExpression)LiteMetaDataElement.Read(reader);
				ReadElements(ref _SecondaryAncestorsList, reader);
				ReadElements(ref _TypeParametersList, reader);
				_IsTypeParameter = reader.ReadBoolean();
				ReadElements(ref _NestedTypeList, reader);
				_MembersAreReleased = true;
			}
		}
		#endregion
		#region Properties
		/// <summary>
		/// This getter and the three below create an empty collection on first access, so add and
		/// clear calls never meet null.
		/// </summary>
		LiteTypeReferenceExpressionCollection SecondaryAncestorsList
		{
			get
			{
				if (_SecondaryAncestorsList == null)
					_SecondaryAncestorsList = new LiteTypeReferenceExpressionCollection();
				return _SecondaryAncestorsList;
			}
		}
		LiteMemberElementCollection MembersList
		{
			get
			{
				if (_MembersList == null)
					_MembersList = new LiteMemberElementCollection();
				return _MembersList;
			}
		}
		LiteMemberElementCollection NestedTypeList
		{
			get
			{
				if (_NestedTypeList == null)
					_NestedTypeList = new LiteMemberElementCollection();
				return _NestedTypeList;
			}
		}
		LiteTypeParameterCollection TypeParametersList
		{
			get
			{
				if (_TypeParametersList == null)
					_TypeParametersList = new LiteTypeParameterCollection();
				return _TypeParametersList;
			}
		}
		public ITypeReferenceExpression PrimaryAncestor
		{
			get { return _PrimaryAncestor; }
			set { SetPrimaryAncestor(value as LiteMetaDataTypeReferenceExpression); }
		}
		public ITypeReferenceExpressionCollection SecondaryAncestors
		{
			get
			{
				return
					(_SecondaryAncestorsList != null) ?
					(ITypeReferenceExpressionCollection)_SecondaryAncestorsList :
					EmptyLiteElements.EmptyITypeReferenceExpressionCollection;
			}
		}
		/// <summary>
		/// Each read reloads members if needed and tells the manager this type was used, via
		/// UpdatePriority.
		/// </summary>
		public IMemberElementCollection Members
		{
			get
			{
				LoadMembersIfNeeded();
				if (_Manager != null)
					_Manager.UpdatePriority(this);
				return (_MembersList != null) ? (IMemberElementCollection)_MembersList : EmptyLiteElements.EmptyIMemberElementCollection;
			}
		}
		[EditorBrowsable(EditorBrowsableState.Never)]
		public override bool IsTypeDeclaration { get { return true; } }
		public ITypeParameterCollection TypeParameters
		{
			get { return (_TypeParametersList != null) ? (ITypeParameterCollection)_TypeParametersList : EmptyLiteElements.EmptyITypeParameterCollection; }
			set { SetTypeParameters(value as LiteTypeParameterCollection); }
		}
		/// <summary>
		/// Reads through the lazy getter, so the first call creates an empty type parameter list if
		/// none exists.
		/// </summary>
		public bool IsGeneric { get { return (TypeParametersList != null) && (TypeParametersList.Count > 0); } }
		/// <summary>
		/// Gets a value indicating whether the current instance has a not empty <see cref="GenericTemplate"/> or not.
		/// </summary>
		public virtual bool IsActivatedGeneric { get { return _GenericTemplate != null && _GenericTemplate.IsAlive; } }
		public bool IsTypeParameter { get { return _IsTypeParameter; } set { _IsTypeParameter = value; } }
		public bool LoadMembersOnDemand
		{
			get { return _LoadMembersOnDemand; }
			set { _LoadMembersOnDemand = value; }
		}
		#endregion
		#region IGenericElement

		/// <summary>
		/// <para>Gets or sets generic template that defines a source of access specifiers such 
		/// as <c><see cref="IVSharpParameterElement.Direction">Direction</see></c> or 
		/// <c><see cref="IVSharpMemberElement.Access">Access</see></c> for the current type.
		/// <c>null</c> is assigned by default.</para>
		/// 
		/// </summary>
		/// <value>A <c><see cref="IGenericElement">IGenericElement</see></c> value that defines an 
		/// access specifiers holder to be used.</value>
		/// 
		/// <seealso cref="IActivatedGenericType">IActivatedGenericType</seealso>
		/// <seealso cref="IActivatedGenericMember">IActivatedGenericMember</seealso>
		public virtual IGenericElement GenericTemplate
		{
			// Returns null once the weakly held template has been collected.
			get { return IsActivatedGeneric ? (_GenericTemplate.Target as IGenericElement) : null; }
			set
			{
				if (value == null)
				{
					_GenericTemplate = null;
					return;
				}
				// A non-null value replaces nothing: once a template is held, later values are
				// ignored until null is assigned.
				if (_GenericTemplate == null)
					_GenericTemplate = new WeakReference(value);
			}
		}
		#endregion
		#region ICachedMemberType Members
		public void RegisterManager(TypeMembersManager manager)
		{
			_Manager = manager;
		}

		bool ICachedMemberType.CanReleaseMembers()
		{
			return true;
		}
		/// <summary>
		/// Only the ordinary member list is cleared; nested types stay. If no member list exists,
		/// nothing is marked as released.
		/// </summary>
		void ICachedMemberType.ReleaseMembers()
		{
			lock (_MembersLock)
			{
				if (_MembersList != null)
				{
					_MembersList.Clear();
					_MembersAreReleased = true;
				}
			}
		}
		/// <summary>
		/// Ignored unless members are currently released and non-null input is given; the cast
		/// throws InvalidCastException for a collection that is not a NodeList.
		/// </summary>
		void ICachedMemberType.SetMembers(IElementCollection members)
		{
			lock (_MembersLock)
			{
				if (!_MembersAreReleased || members == null)
					return;
				_MembersAreReleased = false;
				SetMembersList((NodeList)members);
			}
		}
		/// <summary>
		/// Metadata types have no source text, so both file queries return null instead of an empty
		/// result.
		/// </summary>
		ITextRangeCollection ICachedMemberType.GetRangesInFile(string fileName)
		{
			return null;
		}
		List<string> ICachedMemberType.GetFiles()
		{
			return null;
		}
		/// <summary>
		/// Read under the lock, so callers see a value consistent with the member list.
		/// </summary>
		bool ICachedMemberType.MembersAreReleased { get { lock (_MembersLock) { return _MembersAreReleased; } } }
		IMemberElementCollection ICachedMemberType.Members { get { return Members; } }
		TypeMembersManager ICachedMemberType.MembersManager { get { return _Manager; } }
		string ICachedMemberType.FullName { get { return FullName; } }
		#endregion
	}
}
