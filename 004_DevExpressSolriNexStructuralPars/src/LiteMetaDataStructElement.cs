/*
 * Models a struct declaration in the metadata element tree. It adds no fields, so WriteData and
 * ReadData only call the base. Clone creates an empty instance and relies on the inherited
 * CloneDataFrom to copy the data.
 */
using System;
using System.ComponentModel;
using System.IO;

namespace DevExpress.SolriNex.StructuralParser {
  [Serializable]
  class LiteMetaDataStructElement : LiteMetaDataTypeElement, IStructElement {
    public LiteMetaDataStructElement() { }
    public LiteMetaDataStructElement(string name)
    : base(name) {
    }

    [EditorBrowsable(EditorBrowsableState.Never)]
    public override LiteElement Clone(ElementCloneOptions options) {
      LiteMetaDataStructElement result = new LiteMetaDataStructElement();
      result.CloneDataFrom(this, options);
      return result;
    }

    public override void WriteData(BinaryWriter writer) {
      base.WriteData(writer);
    }

    public override void ReadData(BinaryReader reader) {
      base.ReadData(reader);
    }

    public override LanguageElementType ElementType {
      get { return LanguageElementType.StructDeclaration; }
    }
    public override int ImageIndex {
      get { return 49; }
    }


  }
}
