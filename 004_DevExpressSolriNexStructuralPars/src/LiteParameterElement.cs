/*
 * Models a method parameter and, through LiteOptionalParameterElement, a parameter with a default
 * value. A parameter holds a name, a type reference, a direction, an attribute list and a set of
 * declaration flags. The type is made a child of the parameter each time it is set, and a cloned
 * attribute list is re-parented to the clone. Visiting, child enumeration, cloning and
 * serialization cover the attributes and the type. The optional subclass adds its default value
 * after the base data in each of these. The Is type tests delegate to the type reference and
 * return false when no type is set.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  internal class LiteParameterElement : LiteSolidElement, IParameterElement, IParameterModifier, ILocalDeclaration {
    private string _Name;
    private ITypeReferenceExpression _Type;
    private ArgumentDirection _Direction;
    /// <summary>
    /// Stays null until an attribute is first added or set.
    /// </summary>
    private LiteAttributeElementCollection _AttributeList;
    /// <summary>
    /// Bit flags: the IsImplicit and IsReturnedValue properties toggle single bits here, and the
    /// whole value is serialized as one byte.
    /// </summary>
    private LocalDeclarationFlags _ParameterFlags;
    public LiteParameterElement() {
    }
    public LiteParameterElement(string name, LiteTypeReferenceExpression type) {
      _Name = name;
      SetType(type);
    }
    /// <summary>
    /// Visits the attributes before the type, the same order in which GetAllChildren yields them.
    /// </summary>
    protected override void Accept(IElementVisitor visitor) {
      if(_AttributeList != null)
        LiteModelUtils.VisitNodeList(_AttributeList, visitor);
      if(_Type != null)
        visitor.Visit(_Type);
    }
    protected override IEnumerable<IElement> GetAllChildren() {
      if(_AttributeList != null)
        foreach(IElement child in _AttributeList) {
          yield return child;
        }
      if(_Type != null)
        yield return _Type;
    }
    /// <summary>
    /// Stores the type and, when it implements IElementModifier, makes this parameter its parent;
    /// passing null simply clears the field.
    /// </summary>
    protected void SetType(ITypeReferenceExpression type) {
      _Type = type;
      IElementModifier castedVariableType = _Type as IElementModifier;
      if(castedVariableType != null)
        castedVariableType.SetParent(this);
    }
    /// <summary>
    /// Copies name, direction and flags as values, deep-clones the attribute list and re-parents it
    /// to this clone, and clones the type through SetType so the copy also gets this parent. A
    /// source of another type contributes only base data.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if(source == null)
        return;
      base.CloneDataFrom(source, options);
      if(!(source is LiteParameterElement))
        return;
      LiteParameterElement castedClone = (LiteParameterElement)source;
      _Name = castedClone._Name;
      if(castedClone._AttributeList != null) {
        _AttributeList = ((NodeList)castedClone._AttributeList).DeepClone(options) as LiteAttributeElementCollection;
        SetParent(_AttributeList);
      }
      if(castedClone._Type != null)
        SetType(((IElement)castedClone._Type).Clone(options) as ITypeReferenceExpression);
      _Direction = castedClone._Direction;
      _ParameterFlags = castedClone._ParameterFlags;
    }

    public void AddAttribute(LiteAttributeElement attr) {
      if(attr == null)
        return;
      LiteElementHelper.AddElement(this, AttributeList, attr);
    }
    public void AddAttributes(LiteAttributeElementCollection attributes) {
      if(attributes == null)
        return;
      LiteElementHelper.AddElements(this, AttributeList, (NodeList)attributes);
    }
    /// <summary>
    /// Clears through AttributeList, so SetAttributes(null) leaves an empty, non-null list.
    /// </summary>
    public void SetAttributes(LiteAttributeElementCollection attributes) {
      ((NodeList)AttributeList).Clear();
      AddAttributes(attributes);
    }
    /// <summary>
    /// Checks the type first, then the attributes; when oldElement is neither of them, nothing is
    /// replaced.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if(_Type == oldElement) {
        SetType(newElement as ITypeReferenceExpression);
        return;
      }
      if(LiteElementHelper.Contains(_AttributeList, oldElement)) {
        LiteElementHelper.Replace(_AttributeList, oldElement, newElement);
        return;
      }
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteParameterElement clone = new LiteParameterElement();
      clone.CloneDataFrom(this, options);
      return clone;
    }
    /// <summary>
    /// Fields are read in exactly the order WriteData writes them: base data, type, direction byte,
    /// attribute list, flags byte. Changing one side without the other misaligns every later field
    /// in the stream.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetType(Read(reader, FirstSourceFile) as ITypeReferenceExpression);
      _Direction = (ArgumentDirection)reader.ReadByte();
      this.ReadElements(ref _AttributeList, reader, FirstSourceFile);
      _ParameterFlags = (LocalDeclarationFlags)reader.ReadByte();
    }
    /// <summary>
    /// Direction and flags are cast to byte, so each enum value must fit in eight bits to survive a
    /// write and read round trip.
    /// </summary>
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _Type as LiteElement);
      writer.Write((byte)_Direction);
      LiteElement.Write(writer, _AttributeList);
      writer.Write((byte)_ParameterFlags);
    }

    /// <summary>
    /// Each Is overload returns false when no type is set and otherwise calls the matching overload
    /// on the type reference.
    /// </summary>
    public bool Is(string fullTypeName) {
      if(Type == null)
        return false;
      return Type.Is(fullTypeName);
    }
    public bool Is(ITypeElement type) {
      if(Type == null)
        return false;
      return Type.Is(type);
    }
    public bool Is(System.Type type) {
      if(Type == null)
        return false;
      return Type.Is(type);
    }
    public bool Is(ISourceTreeResolver resolver, string fullTypeName) {
      if(Type == null)
        return false;
      return Type.Is(resolver, fullTypeName);
    }

    private LiteAttributeElementCollection AttributeList {
      get {
        if(_AttributeList == null) {
          _AttributeList = new LiteAttributeElementCollection();
        }
        return _AttributeList;
      }
    }
    public override string Name {
      get { return _Name; }
      set { _Name = value; }
    }
    public ITypeReferenceExpression Type {
      get { return _Type; }
    }
    public ArgumentDirection Direction {
      get { return _Direction; }
      set { _Direction = value; }
    }

    /// <summary>
    /// A plain parameter is never optional; LiteOptionalParameterElement overrides this to return
    /// true.
    /// </summary>
    public virtual bool IsOptional {
      get { return false; }
    }
    /// <summary>
    /// Param-array and arg-list status are derived from Direction and are not stored separately.
    /// </summary>
    public bool IsParamArray {
      get { return Direction == ArgumentDirection.ParamArray; }
    }
    public bool IsArgList {
      get { return Direction == ArgumentDirection.ArgList; }
    }

    /// <summary>
    /// Setting true ORs the flag in and setting false masks it out, and any other bits stay as they
    /// were. For example, with both Implicit and ReturnedValue set, IsImplicit = false leaves only
    /// ReturnedValue set.
    /// </summary>
    public bool IsImplicit {
      get { return (_ParameterFlags & LocalDeclarationFlags.Implicit) == LocalDeclarationFlags.Implicit; }
      set {
        if(value)
          _ParameterFlags |= LocalDeclarationFlags.Implicit;
        else
          _ParameterFlags &= ~LocalDeclarationFlags.Implicit;
      }
    }
    public bool IsReturnedValue {
      get { return (_ParameterFlags & LocalDeclarationFlags.ReturnedValue) == LocalDeclarationFlags.ReturnedValue; }
      set {
        if(value)
          _ParameterFlags |= LocalDeclarationFlags.ReturnedValue;
        else
          _ParameterFlags &= ~LocalDeclarationFlags.ReturnedValue;
      }
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool IsAspxTag {
      get { return false; }
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public bool IsRunAtServer {
      get { return false; }
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.Parameter; }
    }
    public override int ImageIndex {
      get { return (int)RefactorImages.Parameter; }
    }

    /// <summary>
    /// Seen as an ILocalDeclaration, a parameter reports itself as a local and as a parameter, and
    /// never as a field or a type definition.
    /// </summary>
    public bool IsLocal {
      get { return true; }
    }

    public bool IsField {
      get { return false; }
    }

    public bool IsParameter {
      get { return true; }
    }

    public bool IsTypeDef {
      get { return false; }
    }

    public IExpression NameQualifier {
      get { return null; }
    }

    /// <summary>
    /// Returns a shared empty collection when no attributes exist. The setter replaces all
    /// attributes, and a value that is not a LiteAttributeElementCollection just clears them.
    /// </summary>
    public IAttributeElementCollection Attributes {
      get {
        if(_AttributeList == null)
          return EmptyLiteElements.EmptyIAttributeElementCollection;
        return _AttributeList;
      }
      set { SetAttributes(value as LiteAttributeElementCollection); }
    }

    /// <summary>
    /// The explicit interface method forwards to SetType, so callers that use the interface also
    /// get the parent link.
    /// </summary>
    void IParameterModifier.SetType(ITypeReferenceExpression type) {
      SetType(type);
    }
  }
  /// <summary>
  /// Adds a default-value expression, which is visited, enumerated, cloned and serialized after the
  /// base parameter's data.
  /// </summary>
  [Serializable]
  internal class LiteOptionalParameterElement : LiteParameterElement {
    private LiteExpression _DefaultValue;
    public LiteOptionalParameterElement() {
    }
    public LiteOptionalParameterElement(string name, LiteTypeReferenceExpression type) : base(name, type) { }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if(_DefaultValue != null)
        visitor.Visit(_DefaultValue);
    }
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach(IElement child in GetBaseAllChildren())
        yield return child;
      if(_DefaultValue != null)
        yield return _DefaultValue;
    }
    /// <summary>
    /// Stores the default value and makes this parameter its parent; passing null clears it.
    /// </summary>
    protected void SetExpression(LiteExpression expression) {
      _DefaultValue = expression;
      if(_DefaultValue != null) {
        _DefaultValue.SetParent(this);
      }
    }

    /// <summary>
    /// The default value is cloned only when the source is also optional and has one; otherwise a
    /// fresh clone keeps a null default.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if(source == null)
        return;
      base.CloneDataFrom(source, options);
      if(!(source is LiteOptionalParameterElement))
        return;
      LiteOptionalParameterElement castedClone = (LiteOptionalParameterElement)source;
      if(castedClone._DefaultValue != null) {
        SetExpression(castedClone._DefaultValue.Clone(options) as LiteExpression);
      }
    }
    /// <summary>
    /// The default value is checked first; the base parameter handles any other child.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if(_DefaultValue == oldElement) {
        SetExpression(newElement as LiteExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteOptionalParameterElement clone = new LiteOptionalParameterElement();
      clone.CloneDataFrom(this, options);
      return clone;
    }

    /// <summary>
    /// The default value is read after all base fields, the same position in which WriteData writes
    /// it.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetExpression((LiteExpression)Read(reader, FirstSourceFile));
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      LiteElement.Write(writer, _DefaultValue);
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.Parameter; }
    }

    public override bool IsOptional {
      get { return true; }
    }
    /// <summary>
    /// The setter keeps only LiteExpression values; any other IExpression becomes null and clears
    /// the default.
    /// </summary>
    public IExpression DefaultValue {
      get { return _DefaultValue; }
      set { SetExpression(value as LiteExpression); }
    }
  }
}
