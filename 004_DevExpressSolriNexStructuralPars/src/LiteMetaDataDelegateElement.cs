/*
 * Models a delegate declaration in the lightweight metadata element tree. It holds a type
 * reference and a parameter list that is created on first use, and treats both as children after
 * whatever the base type reports. Replacing, visiting and enumerating children all run base, then
 * type, then parameters. Clone builds a blank instance and fills it through CloneDataFrom, which
 * deep-copies and re-parents both parts. WriteData and ReadData must keep the same order: base,
 * type, parameters.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataDelegateElement : LiteMetaDataTypeElement, IDelegateElement {
    /// <summary>
    /// Gets this element as its parent through SetType, but only when the value implements
    /// IElementModifier.
    /// </summary>
    ITypeReferenceExpression _Type;
    /// <summary>
    /// Stays null until a parameter is added through ParametersList; Accept, GetAllChildren and
    /// Parameters all treat null as no parameters.
    /// </summary>
    LiteParameterElementCollection _ParametersList;

    public LiteMetaDataDelegateElement() { }
    public LiteMetaDataDelegateElement(string name, ITypeReferenceExpression type)
      : base(name) {
      SetType(type);
    }

    /// <summary>
    /// Looks in the type slot by reference first, then in the parameter list, then falls back to
    /// the base, so only the first match is replaced.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
        if (ReferenceEquals(_Type, oldElement)) {
            SetType(newElement as ITypeReferenceExpression);
        }
        else if (LiteElementHelper.Contains(_ParametersList, oldElement)) {
            LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
        }
        else
            base.ReplaceChild(oldElement, newElement);
    }

    protected override void Accept(IElementVisitor visitor) {
        base.Accept(visitor);
        if (_Type != null)
            visitor.Visit(_Type);
        if (_ParametersList != null)
            LiteModelUtils.VisitNodeList(_ParametersList, visitor);
    }

    /// <summary>
    /// Lets the iterator below reach the base implementation through an ordinary method instead of
    /// using base inside the iterator body.
    /// </summary>
    IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }

    /// <summary>
    /// Runs lazily, so the children reflect the element's state when the caller enumerates, not
    /// when the method is called.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach (IElement child in GetBaseAllChildren())
        yield return child;
      if (_Type != null)
        yield return _Type;
      if (_ParametersList != null)
        foreach (IElement parameter in _ParametersList)
          yield return parameter;
    }

    /// <summary>
    /// Stores null or a value without IElementModifier as is; the previous type's parent is not
    /// touched.
    /// </summary>
    protected void SetType(ITypeReferenceExpression type) {
      _Type = type;
      IElementModifier elementModifier = _Type as IElementModifier;
      if (elementModifier != null)
        elementModifier.SetParent(this);
    }

    /// <summary>
    /// A null source does nothing, and a source that is not a delegate copies only base data. The
    /// type and parameters are cloned with the same options and re-parented to this element. If the
    /// source has no type, any existing _Type is kept.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteMetaDataDelegateElement))
        return;
      LiteMetaDataDelegateElement clone = (LiteMetaDataDelegateElement)source;
      if (clone._Type != null)
        SetType((clone._Type).Clone(options) as ITypeReferenceExpression);
      if (clone._ParametersList != null) {
        _ParametersList = clone._ParametersList.DeepClone(options) as LiteParameterElementCollection;
        SetParent(_ParametersList);
      }
    }


    /// <summary>
    /// Creates the list lazily so the add and clear methods always have a collection to work on.
    /// </summary>
    LiteParameterElementCollection ParametersList {
      get {
        if (_ParametersList == null)
          _ParametersList = new LiteParameterElementCollection();
        return _ParametersList;
      }
    }

    public void AddParameter(LiteMetaDataParameterElement parameter) {
      if (parameter == null)
        return;
      LiteElementHelper.AddElement(this, ParametersList, parameter);
    }
    public void AddParameters(LiteParameterElementCollection parameters) {
      if (parameters == null)
        return;
      LiteElementHelper.AddElements(this, ParametersList, parameters);
    }
    /// <summary>
    /// Clearing first makes this a full replacement. With two existing parameters,
    /// SetParameters(null) leaves an empty list that is not null.
    /// </summary>
    public void SetParameters(LiteParameterElementCollection parameters) {
      ParametersList.Clear();
      AddParameters(parameters);
    }
    /// <summary>
    /// Uses the field directly, so this never creates a list and may pass null when no parameter
    /// was ever added.
    /// </summary>
    public void RemoveParameter(LiteMetaDataParameterElement parameter) {
      LiteElementHelper.RemoveElement(_ParametersList, parameter);
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataDelegateElement result = new LiteMetaDataDelegateElement();
      result.CloneDataFrom(this, options);
      return result;
    }

    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      // A type reference that does not derive from LiteMetaDataElement makes this cast throw; a
      // null type casts without error.
      Write(writer, (LiteMetaDataElement)_Type);
      Write(writer, _ParametersList);
    }

    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      Type = (ITypeReferenceExpression)Read(reader);
      // Mirrors WriteData. Assigning through the Type property re-parents the value that was read.
      ReadElements(ref _ParametersList, reader);
    }


    public override LanguageElementType ElementType {
      get { return LanguageElementType.DelegateDeclaration; }
    }
    public override int ImageIndex {
      get { return 11; }
    }

    #region IDelegateElement Implementation

    public ITypeReferenceExpression Type {
      get { return _Type; }
      set { SetType(value); }
    }
    public IParameterElementCollection Parameters {
      // Returns a shared empty collection instead of null. The setter uses an as-cast, so a
      // collection of another type clears the parameters.
      get { if (_ParametersList == null) return EmptyLiteElements.EmptyIParameterElementCollection; return _ParametersList; }
      set { SetParameters(value as LiteParameterElementCollection); }
    }
    public IElementCollection DelegateMethods {
      get { return IElementCollection.Empty; }
    }
    #endregion

  }
}
