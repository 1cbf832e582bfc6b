/*
 * Extends the method element with a return type child and reports its MethodType as Function. The
 * type is stored through SetType, which makes this element its parent. Cloning (with the caller's
 * options), child replacement, visiting and binary persistence all handle it after the base method
 * data. Only GetAllChildren yields the type before the base children.
 */
using System.Collections.Generic;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser
{
  [System.Serializable]
  internal class LiteFunctionElement : LiteMethodElement
  {
    /// <summary>
    /// Return type. It may be null, and every member here checks for that before using it.
    /// </summary>
    private LiteTypeReferenceExpression _Type;

    public LiteFunctionElement()
    {
    }

    public LiteFunctionElement(string name, LiteTypeReferenceExpression type) : base(name)
    {
      SetType(type);
    }

    protected override void Accept(IElementVisitor visitor)
    {
      base.Accept(visitor);
      if (_Type != null)
        visitor.Visit(_Type);
    }

    IEnumerable<IElement> GetBaseAllChildren()
    {
      return base.GetAllChildren();
    }

    protected override IEnumerable<IElement> GetAllChildren()
    {
      // Unlike Accept, this yields the type before the base children.
      if (_Type != null)
        yield return _Type;
      foreach (IElement element in GetBaseAllChildren())
        yield return element;
    }

    protected void SetType(LiteTypeReferenceExpression type)
    {
      _Type = type;
      if (_Type != null)
        _Type.SetParent(this);
    }

    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options)
    {
      if (source == null) return;
      base.CloneDataFrom(source, options);
      // A source of another element type gets only the base data copied, and this element's type
      // stays as it was.
      LiteFunctionElement sourceElement = source as LiteFunctionElement;
      if (sourceElement == null)
        return;
      if (sourceElement._Type != null)
        this.SetType(sourceElement._Type.Clone(options) as LiteTypeReferenceExpression);
    }

    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement)
    {
      if (_Type == oldElement)
      {
        // newElement is cast with as, so an element that is not a type reference clears the return
        // type.
        SetType(newElement as LiteTypeReferenceExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }

    [System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options)
    {
      LiteFunctionElement newElement = new LiteFunctionElement();
      newElement.CloneDataFrom(this, options);
      return newElement;
    }

    public override void ReadData(BinaryReader reader)
    {
      base.ReadData(reader);
      // The type is read after the base data, in the slot where WriteData writes it.
      this.SetType((LiteTypeReferenceExpression)LiteElement.Read(reader, this.FirstFile as SourceFile));
    }

    public override void WriteData(BinaryWriter writer)
    {
      base.WriteData(writer);
      LiteElement.Write(writer, _Type);
    }

    #region IMethodElement Members

    public override ITypeReferenceExpression Type
    {
      get { return _Type; }
    }
    #endregion

    #region IMethodElement Members

    public override MethodTypeEnum MethodType
    {
      get { return MethodTypeEnum.Function; }
    }
    #endregion
  }
}
