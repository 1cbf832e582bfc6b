/*
 * Models an initialized variable declaration that is marked volatile, inheriting name, type,
 * initializer and serialization from the initialized-variable base. Only the element type and the
 * IsVolatile flag differ.
 */
using System;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteInitializedVolatileStatement: LiteInitializedVariableStatement {
    public LiteInitializedVolatileStatement() {
    }
    public LiteInitializedVolatileStatement(string name, LiteTypeReferenceExpression type, LiteExpression expr) : base(name, type, expr) { }
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteInitializedVolatileStatement theClone = new LiteInitializedVolatileStatement();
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
    public override LanguageElementType ElementType { get { return LanguageElementType.InitializedVolatileStatement; } }
    public override bool IsVolatile { get { return true; } }
  }
}
