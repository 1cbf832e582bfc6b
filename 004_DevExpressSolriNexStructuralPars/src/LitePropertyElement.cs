/*
 * Models a property declaration node holding an optional type, get and set accessor methods, an
 * initializer and a flags byte. In the flags, bit 0 marks an explicit interface member and bit 1
 * an auto-implemented property. Each child slot is filled through a Set* helper that also makes
 * this property its parent, and cloning, replacement and deserialization use those helpers. This
 * class carries no parameters: Parameters returns the shared empty collection, its setter discards
 * the value, and IsIndexed is false. Both are virtual, so a derived element can change them.
 */
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using DevExpress.SolriNex.Common;

namespace DevExpress.SolriNex.StructuralParser
{
  [System.Serializable]
  internal class LitePropertyElement : LiteMemberElement, IPropertyElement, IWithParameters
  {
    private LiteTypeReferenceExpression _Type;
    private LiteMethodElement _GetMethod;
    private LiteMethodElement _SetMethod;
    private LiteExpression _Initializer;
    /// <summary>
    /// Bit 0 is IsExplicitInterfaceMember and bit 1 is IsAutoImplemented. The byte is written last
    /// in the binary stream.
    /// </summary>
    private byte _Flags;

    public LitePropertyElement()
    {
    }

    public LitePropertyElement(string name, LiteTypeReferenceExpression type)
      : base(name)
    {
      SetType(type);
    }

    protected override void Accept(IElementVisitor visitor)
    {
      // Children are visited in the same order GetAllChildren yields them: base, type, getter,
      // setter, initializer.
      base.Accept(visitor);
      if (_Type != null)
        visitor.Visit(_Type);
      if (_GetMethod != null)
        visitor.Visit(_GetMethod);
      if (_SetMethod != null)
        visitor.Visit(_SetMethod);
      if (_Initializer != null)
        visitor.Visit(_Initializer);
    }

    private IEnumerable<IElement> GetBaseAllChildren()
    {
      return base.GetAllChildren();
    }

    protected override IEnumerable<IElement> GetAllChildren()
    {
      foreach (IElement element in GetBaseAllChildren())
      {
        yield return element;
      }
      if (_Type != null)
        yield return _Type;
      if (_GetMethod != null)
        yield return _GetMethod;
      if (_SetMethod != null)
        yield return _SetMethod;
      if (_Initializer != null)
        yield return _Initializer;
    }

    /// <summary>
    /// The Set* helpers store the value and, when it is not null, set this property as its parent.
    /// Null simply empties the slot.
    /// </summary>
    protected void SetGetMethod(LiteMethodElement method)
    {
      _GetMethod = method;
      if (_GetMethod != null)
        _GetMethod.SetParent(this);
    }

    protected void SetSetMethod(LiteMethodElement method)
    {
      _SetMethod = method;
      if (_SetMethod != null)
        _SetMethod.SetParent(this);
    }

    protected void SetType(LiteTypeReferenceExpression type)
    {
      _Type = type;
      if (_Type != null)
        _Type.SetParent(this);
    }

    protected void SetInitializer(LiteExpression initializer)
    {
      _Initializer = initializer;
      if (_Initializer != null)
        _Initializer.SetParent(this);
    }

    /// <summary>
    /// Like the event element, the flags are copied here, so a clone keeps its
    /// explicit-interface and auto-implemented bits.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
    {
      // A null source leaves this element untouched. A source that is not a LitePropertyElement
      // gets only the base data copied.
      if (source == null) return;
      base.CloneDataFrom(source, options);
      if (!(source is LitePropertyElement))
        return;
      LitePropertyElement sourceElement = (LitePropertyElement)source;
      _Flags = sourceElement._Flags;
      // Each child is cloned with the caller's options and attached through its Set* helper, so
      // the copy becomes a child of the new property.
      if (sourceElement._Type != null)
        SetType(sourceElement._Type.Clone(options) as LiteTypeReferenceExpression);
      if (sourceElement._Initializer != null)
        SetInitializer(sourceElement._Initializer.Clone(options) as LiteExpression);
      if (sourceElement._GetMethod != null)
        SetGetMethod(sourceElement._GetMethod.Clone(options) as LiteMethodElement);
      if (sourceElement._SetMethod != null)
        SetSetMethod(sourceElement._SetMethod.Clone(options) as LiteMethodElement);
    }

    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
    {
      // The first match wins. The as cast turns a newElement of the wrong kind into null, which
      // clears the matched slot. Elements not held here go to the base.
      if (_Type == oldElement)
      {
        SetType(newElement as LiteTypeReferenceExpression);
        return;
      }
      if (_GetMethod == oldElement)
      {
        SetGetMethod(newElement as LiteMethodElement);
        return;
      }
      if (_SetMethod == oldElement)
      {
        SetSetMethod(newElement as LiteMethodElement);
        return;
      }
      if (_Initializer == oldElement)
      {
        SetInitializer(newElement as LiteExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options)
    {
      LitePropertyElement newElement = new LitePropertyElement();
      newElement.CloneDataFrom(this, options);
      return newElement;
    }

    public override void ReadData(BinaryReader reader)
    {
      base.ReadData(reader);
      // The read order (type, get, set, initializer, flags) must match WriteData. If FirstFile is
      // not a SourceFile, the as cast passes null to Read.
      this.SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, this.FirstFile as SourceFile));
      this.SetGetMethod((LiteMethodElement)LiteElement.Read(reader, this.FirstFile as SourceFile));
      this.SetSetMethod((LiteMethodElement)LiteElement.Read(reader, this.FirstFile as SourceFile));
      this.SetInitializer((LiteExpression)LiteElement.Read(reader, this.FirstFile as SourceFile));
      _Flags = reader.ReadByte();
    }

    public override void WriteData(BinaryWriter writer)
    {
      base.WriteData(writer);
      LiteElement.Write(writer, _Type);
      LiteElement.Write(writer, _GetMethod);
      LiteElement.Write(writer, _SetMethod);
      LiteElement.Write(writer, _Initializer);
      writer.Write(_Flags);
    }
    #region IPropertyElement Members

    public virtual bool IsIndexed
    {
      // Always false here. Because it is virtual, a derived element can report an indexed
      // property.
      get { return false; }
    }
    #endregion
    #region IMemberElement Members

    public override bool IsExplicitInterfaceMember
    {
      get { return LiteElementHelper.BitIsSet(_Flags, 0); }
      set { LiteElementHelper.ChangeBit(ref _Flags, 0, value); }
    }
    #endregion
    #region IPropertyElement Members

    public bool IsAutoImplemented
    {
      get { return LiteElementHelper.BitIsSet(_Flags, 1); }
      set { LiteElementHelper.ChangeBit(ref _Flags, 1, value); }
    }
    #endregion

    #region IPropertyElement Members

    /// <summary>
    /// Read-only here. The type changes only through the constructor, CloneDataFrom, ReplaceChild
    /// or ReadData.
    /// </summary>
    public ITypeReferenceExpression Type
    {
      get { return _Type; }
    }

    public IMethodElement GetMethod
    {
      get { return _GetMethod; }
      set { SetGetMethod(value as LiteMethodElement); }
    }

    public IMethodElement SetMethod
    {
      get { return _SetMethod; }
      set { SetSetMethod(value as LiteMethodElement); }
    }

    /// <summary>
    /// This public Initializer is typed LiteExpression and its setter takes one directly. The
    /// IPropertyElement version below exposes the same field as a read-only IExpression.
    /// </summary>
    public LiteExpression Initializer
    {
      get { return _Initializer; }
      set { SetInitializer(value); }
    }
    #endregion

    #region IPropertyElement Members

    public virtual IParameterElementCollection Parameters
    {
      // Always the shared empty collection. The setter drops the value, so this class never keeps
      // assigned parameters.
      get { return EmptyLiteElements.EmptyIParameterElementCollection; }
      set { }
    }

    #endregion

    #region IElement Members

    public override LanguageElementType ElementType
    {
      get { return LanguageElementType.Property; }
    }

    public override int ImageIndex
    {
      get { return 34; }
    }
    #endregion

    #region IPropertyElement Members

    IExpression IPropertyElement.Initializer
    {
      get { return _Initializer; }
    }
    #endregion

  }
}
