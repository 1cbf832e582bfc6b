/*
 * Models a method group: a member element that holds a collection of member elements and is
 * exposed as IMethodGroupElement. The private ElementsList getter creates the collection on the
 * first write. Accept, GetAllChildren, RemoveElement, WriteData and the Elements getter read the
 * field directly and treat null as empty. Both AddElements overloads iterate their input and pass
 * each item to AddElement, which adds it to the collection through the collection's own Add
 * method.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.IO;
using DevExpress.ZenmeRix.Parser;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  internal class LiteMethodGroupElement : LiteMemberElement, IMethodGroupElement {
    /// <summary>
    /// Stays null until a member is first added or set.
    /// </summary>
    private LiteMemberElementCollection _ElementsList;
    public LiteMethodGroupElement() {
    }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if(_ElementsList != null) {
        LiteModelUtils.VisitNodeList(_ElementsList, visitor);
      }
    }
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    /// <summary>
    /// Yields the base member's children first, then each grouped member in collection order.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach(IElement child in GetBaseAllChildren()) {
        yield return child;
      }
      if(_ElementsList != null) {
        foreach(IElement child in _ElementsList) {
          yield return child;
        }
      }
    }

    /// <summary>
    /// Copies base data first; the member collection is deep-cloned only when the source is also a
    /// method group and actually has one.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if(source == null)
        return;
      base.CloneDataFrom(source, options);
      if(!(source is LiteMethodGroupElement))
        return;
      LiteMethodGroupElement castedClone = (LiteMethodGroupElement)source;
      if(castedClone._ElementsList != null)
        _ElementsList = ((NodeList)castedClone._ElementsList).DeepClone(options) as LiteMemberElementCollection;
    }

    public void AddElement(IMemberElement element) {
      if(element == null)
        return;
      ElementsList.Add(element);
    }
    public void AddElements(LiteMemberElementCollection elements) {
      if(elements == null)
        return;
      foreach(IMemberElement element in elements) {
        AddElement(element);
      }
    }
    /// <summary>
    /// Items of the general collection that are not IMemberElement are skipped, not rejected.
    /// </summary>
    public void AddElements(IElementCollection elements) {
      if(elements == null)
        return;
      foreach(IElement element in elements) {
        IMemberElement castedElement = element as IMemberElement;
        if(castedElement != null)
          AddElement(castedElement);
      }
    }
    /// <summary>
    /// Clears through ElementsList, so after SetElements(null) the collection exists but is empty.
    /// </summary>
    public void SetElements(LiteMemberElementCollection elements) {
      ((NodeList)ElementsList).Clear();
      AddElements(elements);
    }
    /// <summary>
    /// Returns early when no collection exists, so removing from an empty group neither allocates
    /// nor fails.
    /// </summary>
    public void RemoveElement(IMemberElement element) {
      if(_ElementsList == null)
        return;
      _ElementsList.Remove(element);
    }
    /// <summary>
    /// Reads in the order WriteData writes: base fields first, then the member collection.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      this.ReadMemberElements<LiteMemberElementCollection>(ref _ElementsList, reader);
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      LiteElement.Write(writer, _ElementsList);
    }
    private LiteMemberElementCollection ElementsList {
      get {
        if(_ElementsList == null) {
          _ElementsList = new LiteMemberElementCollection();
        }
        return _ElementsList;
      }
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.MethodGroup; }
    }
    public override int ImageIndex {
      get { return (int)RefactorImages.MethodGroup; }
    }

    /// <summary>
    /// The getter never returns null. The setter replaces all members, and a value that is not a
    /// LiteMemberElementCollection just clears them.
    /// </summary>
    public IMemberElementCollection Elements {
      get {
        if(_ElementsList == null)
          return EmptyLiteElements.EmptyIMemberElementCollection;
        return _ElementsList;
      }
      set { SetElements(value as LiteMemberElementCollection); }
    }
  }
}
