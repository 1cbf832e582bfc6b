/*
 * Models a constant field declaration that also carries a bit-field width expression, adding that
 * one child on top of the constant-field base. The width always goes through SetBitFieldSize,
 * which makes this element the width's parent. Cloning, visiting, child enumeration and binary
 * read/write run the base behavior first and then handle the width. Replacement does it the other
 * way round: it checks the width first and passes anything else to the base.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteBitFieldConst : LiteConstFieldElement {
    /// <summary>
    /// Width expression of the bit field; null when no width is present, and every member below
    /// checks for that.
    /// </summary>
    LiteExpression _BitFieldSize;

    public LiteBitFieldConst() { }
    public LiteBitFieldConst(string name, LiteTypeReferenceExpression type, LiteExpression expression, LiteExpression size) : base(name, type, expression)
    {
      SetBitFieldSize(size);
    }
    /// <summary>
    /// Stores the width and re-parents it to this element. A null width is stored and nothing else
    /// happens.
    /// </summary>
    protected void SetBitFieldSize(LiteExpression expression) {
      _BitFieldSize = expression;
      if (_BitFieldSize == null)
        return;
      _BitFieldSize.SetParent(this);
    }
    /// <summary>
    /// A null source copies nothing. A source of another type copies only the base data. The width
    /// is cloned with the same options, so the copy never shares the source's expression.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteBitFieldConst))
        return;
      LiteBitFieldConst sourceElement = (LiteBitFieldConst)source;
      if (sourceElement._BitFieldSize != null)
        SetBitFieldSize(sourceElement._BitFieldSize.Clone(options) as LiteExpression);
    }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if (_BitFieldSize != null)
        visitor.Visit(_BitFieldSize);
    }
    /// <summary>
    /// Wraps the base call because using base inside an iterator body gives unverifiable code.
    /// </summary>
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    /// <summary>
    /// Yields the base children first and the width last, skipping a null width.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach (IElement element in GetBaseAllChildren())
        yield return element;
      if (_BitFieldSize != null)
        yield return _BitFieldSize;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteBitFieldConst theClone = new LiteBitFieldConst();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// Matching is by reference. A replacement that is not a LiteExpression becomes null through
    /// the as cast, which clears the width.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if (_BitFieldSize == oldElement) {
        SetBitFieldSize(newElement as LiteExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }
    /// <summary>
    /// Reads base data and then the width, the same order WriteData writes them; changing either
    /// side breaks reading of stored data.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetBitFieldSize((LiteExpression)Read(reader, FirstFile as SourceFile));
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _BitFieldSize);
    }
    public override LanguageElementType ElementType { get { return LanguageElementType.BitFieldConst; } }
    public override bool IsBitField { get { return true; } }
    public override IExpression BitFieldSize { get { return _BitFieldSize; } }
  }
}
