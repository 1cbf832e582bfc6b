/*
 * Models an indexer property as a property element that also owns a list of parameter elements.
 * The private ParametersList getter creates that list the first time something is added. Accept,
 * GetAllChildren, WriteData and the Parameters getter read the raw field instead and treat null as
 * an empty list. Parameter edits that arrive through IWithParametersModifier are forwarded to the
 * typed public methods, which pass this element as owner to LiteElementHelper. Cloning, visiting,
 * child enumeration and binary serialization each do the base property's work first and then
 * handle the parameters.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  internal class LiteIndexerPropertyElement : LitePropertyElement, IWithParametersModifier {
    /// <summary>
    /// Stays null until a parameter is first added or set, so an indexer without parameters
    /// allocates no list.
    /// </summary>
    private LiteParameterElementCollection _ParametersList;
    public LiteIndexerPropertyElement() {
    }
    public LiteIndexerPropertyElement(string name, LiteTypeReferenceExpression type) : base(name, type) { }
    /// <summary>
    /// A parameter that is not a LiteParameterElement becomes null through the cast, and
    /// AddParameter and InsertParameter then ignore it.
    /// </summary>
    void IWithParametersModifier.AddParameter(IParameterElement parameter) {
      AddParameter(parameter as LiteParameterElement);
    }
    void IWithParametersModifier.RemoveParameter(IParameterElement parameter) {
      RemoveParameter(parameter as LiteParameterElement);
    }
    void IWithParametersModifier.InsertParameter(int index, IParameterElement parameter) {
      InsertParameter(index, parameter as LiteParameterElement);
    }

    /// <summary>
    /// Creates the list on demand so that the mutators always have a list to work on; read-only
    /// code uses the field so it does not allocate an empty list.
    /// </summary>
    private LiteParameterElementCollection ParametersList {
      get {
        if(_ParametersList == null) {
          _ParametersList = new LiteParameterElementCollection();
        }
        return _ParametersList;
      }
    }

    /// <summary>
    /// Copies base data first, then deep-clones the source's parameter list and makes this clone
    /// its parent; a source that is not an indexer contributes only the base data.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if(source == null)
        return;
      base.CloneDataFrom(source, options);
      if(!(source is LiteIndexerPropertyElement))
        return;
      LiteIndexerPropertyElement castedClone = (LiteIndexerPropertyElement)source;
      if(castedClone._ParametersList != null) {
        _ParametersList = ((NodeList)castedClone._ParametersList).DeepClone(options) as LiteParameterElementCollection;
        SetParent(_ParametersList);
      }
    }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if(_ParametersList != null)
        LiteModelUtils.VisitNodeList(_ParametersList, visitor);
    }
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    /// <summary>
    /// Yields the base property's children first, then each parameter in list order.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach(IElement child in GetBaseAllChildren())
        yield return child;
      if(_ParametersList != null)
        foreach(IElement child in _ParametersList)
          yield return child;
    }

    public void AddParameter(LiteParameterElement parameter) {
      if(parameter == null)
        return;
      LiteElementHelper.AddElement(this, ParametersList, parameter);
    }
    public void AddParameters(LiteParameterElementCollection parameters) {
      if(parameters == null)
        return;
      LiteElementHelper.AddElements(this, ParametersList, (NodeList)parameters);
    }
    /// <summary>
    /// Clears through ParametersList, so the list is created even when the argument is null;
    /// SetParameters(null) therefore leaves an empty, non-null list.
    /// </summary>
    public void SetParameters(LiteParameterElementCollection parameters) {
      ((NodeList)ParametersList).Clear();
      AddParameters(parameters);
    }
    /// <summary>
    /// Uses the raw field, so removing before any parameter exists passes a null list to the helper
    /// rather than creating one.
    /// </summary>
    public void RemoveParameter(LiteParameterElement parameter) {
      LiteElementHelper.RemoveElement(_ParametersList, parameter);
    }
    public void InsertParameter(int index, LiteParameterElement parameter) {
      if(parameter == null)
        return;
      LiteElementHelper.InsertElement(this, ParametersList, index, parameter);
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteIndexerPropertyElement clone = new LiteIndexerPropertyElement();
      clone.CloneDataFrom(this, options);
      return clone;
    }
    /// <summary>
    /// Parameters are checked first, and the base property handles the replacement only when
    /// oldElement is not one of them.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if(LiteElementHelper.Contains(_ParametersList, oldElement)) {
        LiteElementHelper.Replace(_ParametersList, oldElement, newElement);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }
    /// <summary>
    /// Reads in the order WriteData writes: base fields first, then the parameter list.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      this.ReadElements<LiteParameterElementCollection>(ref _ParametersList, reader, FirstFile as SourceFile);
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      LiteElement.Write(writer, _ParametersList);
    }

    public override bool IsIndexed {
      get { return true; }
    }
    /// <summary>
    /// The getter returns a shared empty collection when no list exists, so callers never get null.
    /// The setter replaces all parameters, and a value that is not a LiteParameterElementCollection
    /// just clears them.
    /// </summary>
    public override IParameterElementCollection Parameters {
      get {
        if(_ParametersList == null)
          return EmptyLiteElements.EmptyIParameterElementCollection;
        return _ParametersList;
      }
      set { SetParameters(value as LiteParameterElementCollection); }
    }
  }
}
