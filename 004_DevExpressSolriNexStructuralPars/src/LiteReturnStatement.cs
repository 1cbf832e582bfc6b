/*
 * Models a return statement with an optional value expression. SetExpression attaches the value as
 * a child. Clone, visit, child listing, replacement and serialization each handle only that one
 * expression, and reading must mirror the write order of base data followed by the expression.
 */
using System;
using System.IO;
using System.Collections.Generic;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteReturnStatement : LiteReturnStatementBase {
    /// <summary>
    /// Returned value; null for a bare return, and each member checks for that.
    /// </summary>
    LiteExpression _Expression;

    public LiteReturnStatement() { }
    public LiteReturnStatement(LiteExpression expression) {
      SetExpression(expression);
    }
    /// <summary>
    /// Assigns the value and makes this statement its parent when it is not null.
    /// </summary>
    protected void SetExpression(LiteExpression expression) {
      _Expression = expression;
      if (_Expression == null)
        return;
      _Expression.SetParent(this);
    }
    /// <summary>
    /// A null source or a source of another type leaves the expression unset. Otherwise the
    /// expression is cloned with the same options.
    /// </summary>
    protected override void CloneDataFrom(LiteElement source, ElementCloneOptions options) {
      if (source == null)
        return;
      base.CloneDataFrom(source, options);
      if (!(source is LiteReturnStatement))
        return;
      LiteReturnStatement sourceElement = (LiteReturnStatement)source;
      if (sourceElement._Expression != null)
        SetExpression(sourceElement._Expression.Clone(options) as LiteExpression);
    }
    /// <summary>
    /// Visits only the returned expression; the base Accept is not called.
    /// </summary>
    protected override void Accept(IElementVisitor visitor) {
      if (_Expression != null)
        visitor.Visit(_Expression);
    }
    protected override IEnumerable<IElement> GetAllChildren() {
      if (_Expression != null)
        yield return _Expression;
    }
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteReturnStatement theClone = new LiteReturnStatement();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// Only the returned expression can be replaced; any other element is ignored, with no base
    /// fallback. A non-expression replacement clears the value.
    /// </summary>
    public override void ReplaceChild(LiteElement oldElement, LiteElement newElement) {
      if (_Expression == oldElement) {
        SetExpression(newElement as LiteExpression);
      }
    }
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
      SetExpression((LiteExpression)Read(reader, FirstSourceFile));
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
      Write(writer, _Expression);
    }
    /// <summary>
    /// Null for a bare return.
    /// </summary>
    public override IExpression Expression { get { return _Expression; } }
  }
}
