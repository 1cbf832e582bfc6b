/*
 * Models a parsed member: its name, visibility, modifier flags, attributes, implemented-interface
 * expressions, an optional name qualifier and a list of child elements. The child list can be held
 * outside the element through the project's SourceCacheManager and is reloaded lazily: every path
 * that reads or changes children calls LoadChildrensIfNeeded first. ReadData and WriteData move
 * the fields through a binary stream in one fixed order, and ReadChildrenList and
 * WriteChildrenList must match each other's layout. Cloning, visiting, enumeration and replacement
 * all handle the same four groups: attributes, qualifier, implements and children.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser
{
  [Serializable]
  internal abstract class LiteMemberElement : LitePartialElement, IMemberElement
  {
    private string _Name;
    private bool _IsDefaultVisibility;
    private bool _HasDelimitedBlock;
    /// <summary>
    /// New members start as Private with no specifier bits set until the parser or ReadData
    /// overwrites them.
    /// </summary>
    private MemberVisibility _Visibility = MemberVisibility.Private;
    private AccessSpecifiersFlags _Specifiers = AccessSpecifiersFlags.None;
    private LiteAttributeElementCollection _AttributeList;
    private LiteExpressionCollection _ImplementsList;

    /// <summary>
    /// This is null until children are added, read or cloned. When _ChildrensAreReleased is true,
    /// this is not the current content and must be loaded before use.
    /// </summary>
    private IElementCollection _ChildrenList;
    private LiteExpression _NameQualifier;

    /// <summary>
    /// Binary formatter deserialization leaves this at false, so a formatter-restored element
    /// treats its serialized _ChildrenList as current.
    /// </summary>
    [NonSerialized]
    private bool _ChildrensAreReleased = false;

    /// <summary>
    /// Holds the string written after the children. ReadChildrenList restores it on both of its
    /// paths.
    /// </summary>
    private string _ChildrenStorageFileName = string.Empty;

    protected LiteMemberElement()
    {
    }

    private void LoadChildrensIfNeeded()
    {
      // The flag is cleared before the cache manager is reached. A missing project, source model
      // or cache manager therefore causes a single silent attempt that is not retried.
      if (!_ChildrensAreReleased)
        return;
      _ChildrensAreReleased = false;
      ProjectElement projectElement = this.Project as ProjectElement;
      if (projectElement == null || projectElement.SourceModel == null || projectElement.SourceModel.CacheManager == null)
        return;
      SourceCacheManager cacheManager = projectElement.SourceModel.CacheManager;
      // The cache manager's result replaces the list outright. If it returns null, the element
      // behaves as having no children.
      _ChildrenList = cacheManager.ReadChildrens(this);
      if (_ChildrenList == null || _ChildrenList.Count == 0)
        return;
      for (int index = 0; index < _ChildrenList.Count; ++index)
      {
        // Loaded children are re-parented to this element. Elements that do not implement
        // IElementModifier keep whatever parent they came with.
        IElementModifier elementModifier = _ChildrenList[index] as IElementModifier;
        if (elementModifier != null)
          elementModifier.SetParent(this);
      }
    }

    private void ReadChildrenList(System.IO.BinaryReader reader)
    {
      // This flag is the one WriteChildrenList writes. False means the children follow inline;
      // true means only the storage name follows and the children are fetched later by
      // LoadChildrensIfNeeded.
      bool flag = reader.ReadBoolean();
      if (!flag)
      {
        _ChildrensAreReleased = false;
        this.ReadElements(ref _ChildrenList, reader, this.FirstFile as SourceFile);
        // Both branches end by reading one string. This matches the string WriteData writes after
        // WriteChildrenList, whichever branch the writer took.
        _ChildrenStorageFileName = reader.ReadString();
      }
      else
      {
        _ChildrenStorageFileName = reader.ReadString();
        _ChildrensAreReleased = true;
      }
    }

    /// <summary>
    /// Separate storage is chosen only when the global switch is on, this element is not a type,
    /// its parent is absent or a type, and there is at least one child. Nested members and
    /// childless members are always written inline.
    /// </summary>
    private bool ShouldUseSeparateStorage()
    {
      if (!ProjectSourceModelCache.UseSeparateMembersStorage)
        return false;
      if (this is LiteTypeElement)
        return false;
      if (this.Parent != null && !(this.Parent is ITypeElement))
        return false;
      return _ChildrenList != null && _ChildrenList.Count != 0;
    }

    private void WriteChildrenList(System.IO.BinaryWriter writer)
    {
      bool flag = this.ShouldUseSeparateStorage();
      // The flag goes out first so ReadChildrenList knows whether inline elements follow.
      writer.Write(flag);
      if (!flag)
      {
        Write(writer, _ChildrenList);
      }
      else
      {
        ProjectElement projectElement = this.Project as ProjectElement;
        if (projectElement == null || projectElement.SourceModel == null || projectElement.SourceModel.CacheManager == null)
          return;
        SourceCacheManager cacheManager = projectElement.SourceModel.CacheManager;
        // In this branch no child elements are written to the stream. The reader relies on the
        // cache manager to return them later.
        cacheManager.WriteChildrens(this, _ChildrenList);
      }
    }

    public LiteMemberElement(string name)
      : this()
    {
      _Name = name;
    }

    private ITypeReferenceExpression GetTypeRef()
    {
      // Returns the Type of this element through its IHasType interface. The Is overloads below
      // return false when it yields null.
      IHasType hasType = (IHasType) this;
      if (hasType == null)
        return null;
      return hasType.Type;
    }

    protected bool SpecifierIsSet(AccessSpecifiersFlags flag)
    {
      // Every bit of the requested flag must be present. With _Specifiers = 0b0100 and flag =
      // 0b0110 the masked value is 0b0100, not 0b0110, so the result is false.
      return (_Specifiers & flag) == flag;
    }

    protected void SetSpecifierValue(AccessSpecifiersFlags flag, bool value)
    {
      // Only the bits in flag change. For example, clearing 0b0010 from 0b0110 gives 0b0100.
      _Specifiers = value ? _Specifiers | flag : _Specifiers & ~flag;
    }

    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
    {
      // A null source copies nothing, including base data. A source that is not a
      // LiteMemberElement copies only base data.
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteMemberElement))
        return;
      LiteMemberElement liteMemberElement = (LiteMemberElement) source;
      _Name = liteMemberElement._Name;
      this._Visibility = liteMemberElement._Visibility;
      this._Specifiers = liteMemberElement._Specifiers;
      this._IsDefaultVisibility = liteMemberElement._IsDefaultVisibility;
      this._HasDelimitedBlock = liteMemberElement._HasDelimitedBlock;
      if (liteMemberElement._AttributeList != null)
      {
        // The collections are deep-cloned and re-parented to this element, so the clone does not
        // share child nodes with the source.
        _AttributeList = liteMemberElement._AttributeList.DeepClone(options) as LiteAttributeElementCollection;
        SetParent(_AttributeList);
      }
      if (liteMemberElement._ImplementsList != null)
      {
        _ImplementsList = liteMemberElement._ImplementsList.DeepClone(options) as LiteExpressionCollection;
        SetParent(_ImplementsList);
      }
      // The source's children are loaded before copying, so a released source still yields a clone
      // that holds its children in memory.
      liteMemberElement.LoadChildrensIfNeeded();
      if (liteMemberElement._ChildrenList != null)
      {
        _ChildrenList = liteMemberElement._ChildrenList.DeepClone(options);
        SetParent(_ChildrenList);
      }
      if (liteMemberElement._NameQualifier == null)
        return;
      // The qualifier is cloned with Clone rather than DeepClone, and SetNameQualifier re-parents
      // the copy.
      SetNameQualifier(liteMemberElement._NameQualifier.Clone(options) as LiteExpression);
    }

    protected override void Accept(IElementVisitor visitor)
    {
      // Visit order is attributes, qualifier, implements, then children. The children are loaded
      // only after the other groups have been visited.
      if (_AttributeList != null)
        LiteModelUtils.VisitNodeList(_AttributeList, visitor);
      if (_NameQualifier != null)
        visitor.Visit(_NameQualifier);
      if (_ImplementsList != null)
      LiteModelUtils.VisitNodeList(_ImplementsList, visitor);
      LoadChildrensIfNeeded();
      if (_ChildrenList == null)
        return;
      LiteModelUtils.VisitNodeList(_ChildrenList, visitor);
    }

    /// <summary>
    /// This is an iterator, so nothing runs until enumeration. The order is attributes, qualifier,
    /// derived extras, implements, then children. Released children are loaded only when
    /// enumeration reaches that point, and stopping early never triggers the load.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren()
    {
      if (_AttributeList != null)
      {
        foreach (IElement element in _AttributeList)
          yield return element;
      }

      if (_NameQualifier != null)
        yield return _NameQualifier;
      foreach (IElement element in GetDescendantChildrenOverride())
        yield return element;
      if (_ImplementsList != null)
      {
        foreach (IElement element in _ImplementsList)
          yield return element;
      }
      LoadChildrensIfNeeded();
      if (_ChildrenList == null)
        yield break;
      foreach (IElement element in _ChildrenList)
        yield return element;
    }

    /// <summary>
    /// Hook for derived members to insert their own elements between the qualifier and the
    /// implements list. The base yields nothing.
    /// </summary>
    protected virtual IEnumerable<IElement> GetDescendantChildrenOverride()
    {
      yield break;
    }

    /// <summary>
    /// Passing null clears the qualifier. A non-null value is re-parented to this element.
    /// </summary>
    protected void SetNameQualifier(LiteExpression expression)
    {
      _NameQualifier = expression;
      if (_NameQualifier == null)
        return;
      _NameQualifier.SetParent(this);
    }

    public override void AddChild(LiteElement element)
    {
      if (element == null)
        return;
      LoadChildrensIfNeeded();
      // The ChildrenList property creates the collection on first use, so adding to a member with
      // no children works.
      LiteElementHelper.AddElement(this, this.ChildrenList, element);
    }

    public void AddAttribute(LiteAttributeElement attr)
    {
      if (attr == null)
        return;
      LiteElementHelper.AddElement(this, this.AttributeList, attr);
    }

    public void AddAttributes(LiteAttributeElementCollection attributes)
    {
      if (attributes == null)
        return;
      LiteElementHelper.AddElements(this, AttributeList, attributes);
    }

    public void SetAttributes(LiteAttributeElementCollection attributes)
    {
      // The existing attributes are cleared first. A null argument, or a value the Attributes
      // setter cannot cast to LiteAttributeElementCollection, leaves the member with no
      // attributes.
      AttributeList.Clear();
      this.AddAttributes(attributes);
    }

    public void AddImplements(LiteExpression expression)
    {
      if (expression == null)
        return;
      LiteElementHelper.AddElement(this, this.ImplementsList, expression);
    }

    public void AddImplements(LiteExpressionCollection expressions)
    {
      if (expressions == null)
        return;
      LiteElementHelper.AddElements(this, this.ImplementsList, expressions);
    }

    public void AddImplements(LiteExpression[] expressions)
    {
      if (expressions == null)
        return;
      // Each entry goes through the single-expression overload, which skips null entries.
      foreach (LiteExpression expression in expressions)
        this.AddImplements(expression);
    }

    public void SetImplements(LiteExpressionCollection expressions)
    {
      // Clear-then-add: the Implements setter passes null for collections of another type, which
      // empties the list.
      ImplementsList.Clear();
      this.AddImplements(expressions);
    }
    #region IMemberElement Members

    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
    {
      // Children are loaded first so a released child can be found. The groups are searched in
      // order: children, attributes, implements, qualifier. Only the first match is replaced, and
      // an element found in none of them changes nothing.
      LoadChildrensIfNeeded();
      if (LiteElementHelper.Contains(_ChildrenList, oldElement))
        LiteElementHelper.Replace(_ChildrenList, oldElement, newElement);
      else if (LiteElementHelper.Contains(_AttributeList, oldElement))
        LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
      else if (LiteElementHelper.Contains(_ImplementsList, oldElement))
        LiteElementHelper.Replace(_ImplementsList, oldElement, newElement);
      else if (_NameQualifier == (object) oldElement)
        SetNameQualifier(newElement as LiteExpression);
    }

    public string GetOverrideCode()
    {
      // Delegates with callBase false and empty code before and after.
      return SourceModelUtils.GetOverrideCode(this, false, string.Empty, string.Empty);
    }

    public string GetOverrideCode(bool callBase)
    {
      return SourceModelUtils.GetOverrideCode(this, callBase, string.Empty, string.Empty);
    }

    public string GetOverrideCode(bool callBase, string codeBefore, string codeAfter)
    {
      return SourceModelUtils.GetOverrideCode(this, callBase, codeBefore, codeAfter);
    }

    #endregion

    #region LiteElement Members

    /// <summary>
    /// The read order must mirror WriteData exactly: base data, two booleans, visibility as one
    /// byte, specifiers as a UInt32, attributes, implements, qualifier, then the children block.
    /// </summary>
    public override void ReadData(System.IO.BinaryReader reader)
    {
      base.ReadData(reader);
      _IsDefaultVisibility = reader.ReadBoolean();
      _HasDelimitedBlock = reader.ReadBoolean();
      _Visibility = (MemberVisibility) reader.ReadByte();
      _Specifiers = (AccessSpecifiersFlags) reader.ReadUInt32();
      this.ReadElements(ref _AttributeList, reader, this.FirstFile as SourceFile);
      this.ReadElements(ref _ImplementsList, reader, this.FirstFile as SourceFile);
      // The qualifier is read as a generic element and cast. SetNameQualifier then re-parents it,
      // or clears it when null was stored.
      SetNameQualifier((LiteExpression) Read(reader, this.FirstFile as SourceFile));
      ReadChildrenList(reader);
    }

    public override void WriteData(System.IO.BinaryWriter writer)
    {
      base.WriteData(writer);
      // The name is reset before the children block is written. The string written last is
      // therefore empty unless its value changes while WriteChildrenList runs.
      _ChildrenStorageFileName = string.Empty;
      writer.Write(_IsDefaultVisibility);
      writer.Write(_HasDelimitedBlock);
      // Visibility is narrowed to a byte and specifiers to a uint. ReadData casts them back from
      // the same widths.
      writer.Write((byte) _Visibility);
      writer.Write((uint) _Specifiers);
      Write(writer, _AttributeList);
      Write(writer, _ImplementsList);
      Write(writer, _NameQualifier);
      WriteChildrenList(writer);
      writer.Write(_ChildrenStorageFileName);
    }
	#endregion

    #region ITypeReference Members
    public virtual bool Is(string fullTypeName)
    {
      ITypeReferenceExpression trexp = GetTypeRef();
      if (trexp == null)
        return false;
      return trexp.Is(fullTypeName);
    }

    public virtual bool Is(ITypeElement type)
    {
      ITypeReferenceExpression trexp = GetTypeRef();
      if (trexp == null)
        return false;
      return trexp.Is(type);
    }

    public virtual bool Is(System.Type type)
    {
      ITypeReferenceExpression trexp = GetTypeRef();
      if (trexp == null)
        return false;
      return trexp.Is(type);
    }

    public virtual bool Is(ISourceTreeResolver resolver, string fullTypeName)
    {
      ITypeReferenceExpression trexp = GetTypeRef();
      if (trexp == null)
        return false;
      return trexp.Is(resolver, fullTypeName);
    }

    #endregion

    #region IMemberElement Members

    /// <summary>
    /// Used by the mutators. Unlike CodeChildren, it allocates a real collection when none exists,
    /// so additions are kept.
    /// </summary>
    private IElementCollection ChildrenList
    {
      get
      {
        LoadChildrensIfNeeded();
        if (_ChildrenList == null)
          _ChildrenList = new IElementCollection();
        return _ChildrenList;
      }
    }

    private LiteAttributeElementCollection AttributeList
    {
      get
      {
        // Created on first access, so AddAttribute and SetAttributes never see null.
        if (_AttributeList == null)
          _AttributeList = new LiteAttributeElementCollection();
        return _AttributeList;
      }
    }

    private LiteExpressionCollection ImplementsList
    {
      get
      {
        if (_ImplementsList == null)
          _ImplementsList = new LiteExpressionCollection();
        return _ImplementsList;
      }
    }

    public override string Name
    {
      get
      {
        return _Name;
      }
      set
      {
        _Name = value;
      }
    }

    public IExpression NameQualifier
    {
      get
      {
        return _NameQualifier;
      }
      set
      {
        SetNameQualifier(value as LiteExpression);
      }
    }

    public IAttributeElementCollection Attributes
    {
      get
      {
        // Readers get a shared empty collection when there are no attributes, so reading never
        // allocates.
        if (_AttributeList == null)
          return EmptyLiteElements.EmptyIAttributeElementCollection;
        return _AttributeList;
      }
      set
      {
        SetAttributes(value as LiteAttributeElementCollection);
      }
    }

    public string Signature
    {
      get
      {
        // The signature is rebuilt on every access rather than stored.
        return SignatureBuilder.GetSignature(this);
      }
    }

    public MemberVisibility Visibility
    {
      get
      {
        return _Visibility;
      }
      set
      {
        _Visibility = value;
      }
    }

    public bool IsDefaultVisibility
    {
      get
      {
        return _IsDefaultVisibility;
      }
      set
      {
        _IsDefaultVisibility = value;
      }
    }

    public bool IsAbstract
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Abstract);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Abstract, value);
      }
    }

    public bool IsVirtual
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Virtual);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Virtual, value);
      }
    }

    public bool IsOverride
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Override);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Override, value);
      }
    }

    public bool IsNew
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.New);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.New, value);
      }
    }

    public virtual bool IsVolatile
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Volatile);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Volatile, value);
      }
    }

    public virtual bool IsWithEvents
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.WithEvents);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.WithEvents, value);
      }
    }

    public virtual bool IsConst
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Const);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Const, value);
      }
    }

    public bool IsConstVolatile
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.ConstVolatile);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.ConstVolatile, value);
      }
    }

    public bool IsPartial
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Partial);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Partial, value);
      }
    }

    public bool IsReadOnly
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.ReadOnly);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.ReadOnly, value);
      }
    }

    public bool IsStatic
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Static);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Static, value);
      }
    }

    public bool IsSealed
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Sealed);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Sealed, value);
      }
    }

    public bool IsExtern
    {
      get
      {
        return SpecifierIsSet(AccessSpecifiersFlags.Extern);
      }
      set
      {
        SetSpecifierValue(AccessSpecifiersFlags.Extern, value);
      }
    }

    /// <summary>
    /// The base reports false and ignores assignments. Only a derived override can change this.
    /// </summary>
    public virtual bool IsExplicitInterfaceMember
    {
      get
      {
        return false;
      }
      set
      {
      }
    }

    public IExpressionCollection Implements
    {
      get
      {
        // As with Attributes, the shared empty collection is returned instead of allocating one.
        if (_ImplementsList == null)
          return EmptyLiteElements.EmptyIExpressionCollection;
        return _ImplementsList;
      }
      set
      {
        SetImplements(value as LiteExpressionCollection);
      }
    }
    #endregion

    #region LiteElement Members

    public override IElementCollection CodeChildren
    {
      get
      {
        // Reading the code children forces released children to load from the cache manager.
        LoadChildrensIfNeeded();
        if (_ChildrenList == null)
          return EmptyLiteElements.EmptyIElementCollection;
        return _ChildrenList;
      }
    }
    #endregion

    public bool HasDelimitedBlock
    {
      get
      {
        return _HasDelimitedBlock;
      }
      set
      {
        _HasDelimitedBlock = value;
      }
    }

    /// <summary>
    /// The value is restored by ReadChildrenList and cleared at the start of WriteData.
    /// </summary>
    public string ChildrenStorageFileName
    {
      get
      {
        return _ChildrenStorageFileName;
      }
      set
      {
        _ChildrenStorageFileName = value;
      }
    }
  }
}
