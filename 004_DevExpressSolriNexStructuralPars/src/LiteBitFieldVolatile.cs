/*
 * Models a volatile field declared as a bit field, holding a width expression alongside the base
 * field data. The width is set only through SetBitFieldSize, which re-parents it to this element.
 * Cloning, visitation, child enumeration and serialization each call the base first and then deal
 * with the width. Child replacement looks at the width before falling back to the base.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteBitFieldVolatile : LiteFieldElement {
    /// <summary>
    /// Optional width expression; null means no width, and all uses check for it.
    /// </summary>
    LiteExpression _BitFieldSize;

    public LiteBitFieldVolatile() { }
    public LiteBitFieldVolatile(string name, LiteTypeReferenceExpression type, LiteExpression size) : base(name, type) {
      SetBitFieldSize(size);
    }
    /// <summary>
    /// Assigns the width and, unless it is null, sets this element as its parent.
    /// </summary>
    protected void SetBitFieldSize(LiteExpression expression) {
      _BitFieldSize = expression;
      if (_BitFieldSize == null)
        return;
      _BitFieldSize.SetParent(this);
    }
    /// <summary>
    /// Null source: nothing is copied. Foreign source type: only base data is copied. Otherwise the
    /// width is deep-copied using the same clone options.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteBitFieldVolatile))
        return;
      LiteBitFieldVolatile sourceElement = (LiteBitFieldVolatile)source;
      if (sourceElement._BitFieldSize != null) {
        SetBitFieldSize(sourceElement._BitFieldSize.Clone(options) as LiteExpression);
      }
    }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if (_BitFieldSize != null)
        visitor.Visit(_BitFieldSize);
    }
    /// <summary>
    /// Keeps the base call outside the iterator below, where base access would give unverifiable
    /// code.
    /// </summary>
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    /// <summary>
    /// Base children come first and the width comes last; a null width adds nothing.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach (IElement element in GetBaseAllChildren())
        yield return element;
      if (_BitFieldSize != null)
        yield return _BitFieldSize;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteBitFieldVolatile theClone = new LiteBitFieldVolatile();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// If the old element is the width (same reference), it is swapped. A new element that is not a
    /// LiteExpression leaves the width null.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if (_BitFieldSize == oldElement) {
        SetBitFieldSize(newElement as LiteExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetBitFieldSize((LiteExpression)Read(reader, FirstFile as SourceFile));
    }
    /// <summary>
    /// Field order here (base, then width) must stay in step with ReadData.
    /// </summary>
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _BitFieldSize);
    }
    public override LanguageElementType ElementType { get { return LanguageElementType.BitFieldVolatile; } }
    public override bool IsBitField { get { return true; } }
    public override IExpression BitFieldSize { get { return _BitFieldSize; } }
  }
}
