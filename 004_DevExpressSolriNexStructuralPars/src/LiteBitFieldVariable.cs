/*
 * Models a bit-field variable declaration, which is a plain field with an extra width expression
 * and no initializer. SetBitFieldSize attaches the width and makes this element its parent. Clone,
 * visit, child listing and read/write run the base behavior first and then handle the width.
 * ReplaceChild tests the width before deferring to the base.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.ComponentModel;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteBitFieldVariable : LiteFieldElement {
    /// <summary>
    /// Width expression; may be null, and each member guards against that.
    /// </summary>
    LiteExpression _BitFieldSize;
    public LiteBitFieldVariable() { }
    public LiteBitFieldVariable(string name, LiteTypeReferenceExpression type, LiteExpression size) :base(name,type) {
      SetBitFieldSize(size);
    }
    /// <summary>
    /// The only place the width is assigned, so the parent link is set for every path: constructor,
    /// clone, replace and read.
    /// </summary>
    protected void SetBitFieldSize(LiteExpression expression) {
      _BitFieldSize = expression;
      if (_BitFieldSize == null)
        return;
      _BitFieldSize.SetParent(this);
    }
    /// <summary>
    /// Returns early for a null source. A source that is not a LiteBitFieldVariable gets only its
    /// base data copied. The width is cloned with the given options rather than shared.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteBitFieldVariable))
        return;
      LiteBitFieldVariable sourceElement = (LiteBitFieldVariable)source;
      if (sourceElement._BitFieldSize != null)
        SetBitFieldSize(sourceElement._BitFieldSize.Clone(options) as LiteExpression);
    }
    protected override void Accept(IElementVisitor visitor) {
      base.Accept(visitor);
      if (_BitFieldSize != null)
        visitor.Visit(_BitFieldSize);
    }
    /// <summary>
    /// Base access inside an iterator body gives unverifiable code, so this ordinary method makes
    /// the base call.
    /// </summary>
    private IEnumerable<IElement> GetBaseAllChildren() {
      return base.GetAllChildren();
    }
    /// <summary>
    /// Order is base children followed by the width, if one is set.
    /// </summary>
    protected override IEnumerable<IElement> GetAllChildren() {
      foreach (IElement element in GetBaseAllChildren())
        yield return element;
      if (_BitFieldSize != null)
        yield return _BitFieldSize;
    }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteBitFieldVariable theClone = new LiteBitFieldVariable();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// Reference comparison. A non-expression replacement turns into null and so removes the width.
    /// Elements other than the width go to the base.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if (_BitFieldSize == oldElement) {
        SetBitFieldSize(newElement as LiteExpression);
        return;
      }
      base.ReplaceChild(oldElement, newElement);
    }
    /// <summary>
    /// Must mirror WriteData: base first, then the width.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetBitFieldSize((LiteExpression)Read(reader, FirstFile as SourceFile));
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _BitFieldSize);
    }
    public override LanguageElementType ElementType { get { return LanguageElementType.BitFieldVariable; } }
    public override bool IsBitField { get { return true; } }
    public override IExpression BitFieldSize { get { return _BitFieldSize; } }
  }
}
