/*
 * Marks an initialized local variable declaration as a constant, reusing all storage, cloning and
 * serialization of the initialized-variable base. It adds only the IsConst flag and its own
 * element type, so Clone creates this type before copying the data across.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteConstDeclarationStatement : LiteInitializedVariableStatement {
    public LiteConstDeclarationStatement() {
    }
    public LiteConstDeclarationStatement(string name, LiteTypeReferenceExpression type, LiteExpression expression) : base(name, type, expression) { }
    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteConstDeclarationStatement theClone = new LiteConstDeclarationStatement();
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
    public override bool IsConst { get { return true; } }
    public override LanguageElementType ElementType { get { return LanguageElementType.ConstDeclaration; } }
  }
}
