/*
 * Models a statement that detaches an event handler. The target expression and the handler
 * expression are passed to the handler-statement base, which holds them along with their cloning
 * and serialization. This type adds only its own element type and image index.
 */
using System.IO;
using System;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteRemoveHandlerStatement : LiteHandlerStatement, IRemoveHandlerStatement {
    public LiteRemoveHandlerStatement() {
    }

    public LiteRemoveHandlerStatement(LiteExpression expression, LiteExpression addressOfExpression) 
      : base(expression, addressOfExpression)
    {
    }

    public override LiteElement Clone(ElementCloneOptions options) {
      LiteRemoveHandlerStatement theClone = new LiteRemoveHandlerStatement();
      theClone.CloneDataFrom(this, options);
      return theClone;
    }
    /// <summary>
    /// Adds no fields of its own, so the stream layout is exactly the base layout.
    /// </summary>
    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
    }
    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
    }
    public override LanguageElementType ElementType { get { return LanguageElementType.RemoveHandlerStatement; } }
    public override int ImageIndex { get { return 58; } }
  }
}
